' Shows a selectivity chart for a busbar element of the active low-voltage panel, drawn into the
' vector document owned by the parent distribution panel. The control shares that parent's
' document, project and active node rather than holding its own. Picking a node in the local tree
' sends the node's busbar element, or the incomer circuit, to the chart helper, which redraws the
' whole model. Ribbon commands arrive through Action and map to printing, PDF or DWG export,
' copying into project drawings, clipboard node commands and undo refreshes. Edits are reported
' upward as undo commands through DataChanged. The chart helper is created on Load, so it must
' exist before the control is first shown.
Imports System.Drawing.Printing

Imports VectorDraw.Professional.vdFigures

Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Electrical.Elements

Namespace UI
''' <summary>
''' A panel hosted by pnlDistribution that answers the design-control, toolset, localisation, undo
''' and action interfaces for the selectivity view.
''' </summary>
Public Class pnlPinakasSelectivity
    Implements _
        IDistributionControl,
        Undo.IDataChanger,
        IHasToolSet,
        WindowsForms.ILocalizable,
        WindowsForms.IRaisesGenericEvent,
        WindowsForms.IReceivesActions

    ''' <summary>
    ''' The parent must be stored before anything else, because every later step reads the document,
    ''' project and active node through it.
    ''' </summary>
    Public Sub New(parentControl As pnlDistribution)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _pnlDistribution = parentControl

        ' Localisable controls are looked up under "electricaldesign\" plus the control's Name, so
        ' renaming the control changes which strings are found.
        _Controls = New WindowsForms.XControlList(Me, String.Format("electricaldesign\{0}", Name), False)

        'localize xcontrols
        _Controls.Localize(Applications.Application.Current.Language)

        WindowsForms.Treeview.SetTreeViewTheme(MyPinakasTree)

        'Set the same font as in the main container
        WindowsForms.Fonts.SetFont(Me, True)

        SetIcons()
    End Sub

    Private _pnlDistribution As pnlDistribution
    ''' <summary>
    ''' Created in the Load handler and reused for every redraw; it draws into a wrapper around the
    ''' parent's vector document.
    ''' </summary>
    Private _CharacteristicsCurver As Sketches.Selectivity

#Region "IDesignControl methods"
    Public ReadOnly Property HelpTopic As String Implements IDesignControl.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property
    Private _HelpTopic As String = "selectivity"

    Public ReadOnly Property HasControlsArea As Boolean Implements IDesignControl.HasControlsArea
        Get
            Return _HasControlsArea
        End Get
    End Property
    ''' <summary>
    ''' Only the controls area and the vector drawing area are shown for this view; the pictures
    ''' area is not.
    ''' </summary>
    Private _HasControlsArea As Boolean = True
    Public ReadOnly Property HasVectorDrawingArea As Boolean Implements IDesignControl.HasVectorDrawingArea
        Get
            Return _HasVectorDrawingArea
        End Get
    End Property
    Private _HasVectorDrawingArea As Boolean = True
    Public ReadOnly Property HasPicturesArea As Boolean Implements IDesignControl.HasPicturesArea
        Get
            Return _HasPicturesArea
        End Get
    End Property
    Private _HasPicturesArea As Boolean = False

    Public Property ControlAreaWidth As Integer Implements IDesignControl.ControlAreaWidth
    Public Property VectorDrawingAreaWidth As Integer Implements IDesignControl.VectorDrawingAreaWidth
    Public Property PicturesAreaWidth As Integer Implements IDesignControl.PicturesAreaWidth

    Public ReadOnly Property IsControlActive As Boolean Implements IDesignControl.IsControlActive
        Get
            ' The control counts as active only while it is visible.
            Return Visible
        End Get
    End Property

    Public Function CanCut() As Boolean Implements IDesignControl.CanCut
        ' Follows CanCopy, so both are False, even though Action still routes "cut" and "copy" to
        ' node clipboard commands.
        Return CanCopy()
    End Function

    Public Function CanCopy() As Boolean Implements IDesignControl.CanCopy
        Return False
    End Function

    Public Function CanPaste() As Boolean Implements IDesignControl.CanPaste
        Return False
    End Function

    Public Function CanPrint() As Boolean Implements IDesignControl.CanPrint
        Return True
    End Function

    Public Function CanProducePDF() As Boolean Implements IDesignControl.CanProducePDF
        Return True
    End Function

    Public Function CanProduceDWG() As Boolean Implements IDesignControl.CanProduceDWG
        Return True
    End Function

    Public Sub Calculate() Implements IDesignControl.Calculate

    End Sub

    ''' <summary>
    ''' Reloads the busbar tree and, when no panel is active, empties the shared model so no chart
    ''' is left over from an earlier selection.
    ''' </summary>
    Public Sub UpdateControls() Implements IDesignControl.UpdateControls
        LoadMyPinakasTree()

        If ActivePinakas Is Nothing Then
            _pnlDistribution.VdDocument.Model.Entities.RemoveAll()
        End If
    End Sub
#End Region 'IDesignControl

#Region "IDistributionControl Methods"
    ''' <summary>
    ''' Commands are matched case-insensitively; any unknown command goes to the vdraw tool handler.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean _
        Implements WindowsForms.IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "selectivity-print", "print", "preview", "distribution-print"
                ' The dialog is limited to page 1 of 1. Only the chosen printer name is copied to
                ' the layout printer, which is then switched to landscape and set to print the
                ' drawing extents.
                Dim PDD As PrintDialog = New PrintDialog()
                PDD.AllowCurrentPage = True
                PDD.AllowSomePages = True
                PDD.AllowPrintToFile = False
                PDD.AllowSelection = False
                PDD.PrinterSettings.MaximumPage = 1
                PDD.PrinterSettings.MinimumPage = 1
                PDD.PrinterSettings.PrintRange = PrintRange.AllPages
                PDD.PrinterSettings.FromPage = 1
                PDD.PrinterSettings.ToPage = 1
                If PDD.ShowDialog = DialogResult.OK Then
                    Dim pt As New PrinterSettings
                    _pnlDistribution.VdDocument.ActiveLayOut.Printer.LandScape = True
                    _pnlDistribution.VdDocument.ActiveLayOut.Printer.PrinterName = PDD.PrinterSettings.PrinterName
                    _pnlDistribution.VdDocument.ActiveLayOut.Printer.PrintExtents()
                    _pnlDistribution.VdDocument.ActiveLayOut.Printer.PrintOut()
                End If

            Case "distribution-pdf", "distribution-dwg"
                ' The suggested name comes from DrawingFileName, and the filter decides whether
                ' DWG/DXF formats or PDF are offered.
                Dim filename As String = String.Format("{0}", DrawingFileName)
                Dim filter As String = If(
                        cmd.ToLowerInvariant = "distribution-dwg",
                        "DWG 2013 (*.dwg)|*.dwg|DWG 2010 (*.dwg)|*.dwg|DWG 2007 (*.dwg)|*.dwg|DWG 2004 (*.dwg)|*.dwg|DWG 2000 (*.dwg)|*.dwg|DWG 12 (*.dwg)|*.dwg|DXF 2013 (*.dxf)|*.dxf|DXF 2010 (*.dxf)|*.dxf|DXF 2004 (*.dxf)|*.dxf|DXF 2000 (*.dxf)|*.dxf|DXF 12 (*.dxf)|*.dxf",
                        "PDF Files (*.pdf)|*.pdf")

                If vdUtil.Documents.SaveDocumentWithDialog(
                    _pnlDistribution.VdDocument, filename, ActiveProject.PriorityExportFolder, filter,
                    ActiveProject.ReportSettings.DrawingsDefaultFileType, "") = DialogResult.OK _
                Then
                    ' Explorer is opened only after the save dialog returns OK.
                    Process.Start("explorer.exe", filename)
                End If

            Case "distribution-todrawing"
                ' The drawings folder is requested from listeners: a handler of GenericEvent sets
                ' the ByRef value, and if nothing sets it to a DrawingsFolder, nothing is added.
                If _pnlDistribution.ActiveNode IsNot Nothing Then
                    Dim doc As Object = Nothing
                    RaiseEvent GenericEvent(Me, "GetProjectDrawings", doc)
                    If doc IsNot Nothing AndAlso TypeOf doc Is Drawings.DrawingsFolder Then
                        Dim vds As New Dictionary(Of String, vdDocument)
                        ' The document is added under the active node's name, so each node
                        ' contributes one entry.
                        vds.Add(_pnlDistribution.ActiveNode.Name, _pnlDistribution.VdDocument)
                        Architectural.UI.pnlDrawings.AddDocumentsToDrawings(vds, CType(doc, Drawings.DrawingsFolder))
                    End If
                End If

            Case "cut", "copy"
                ' create a copy of the node
                Dim cmd2 As Undo.Command = _pnlDistribution.ClipBoardCopyNodeCmd(cmd.ToLowerInvariant = "cut")

                If cmd2 IsNot Nothing Then
                    ' set data changed
                    RaiseEvent DataChanged(cmd2, Me)
                    UpdateControls()
                End If

            Case "paste"
                ' paste a copy of the node
                Dim cmd2 As Undo.Command = _pnlDistribution.ClipBoardPasteNodeCmd()

                If cmd2 IsNot Nothing Then
                    ' set data changed
                    RaiseEvent DataChanged(cmd2, Me)
                    UpdateControls()
                End If

            Case "afterundo", "afterredo"
                ' Undo or redo may change the active panel or its circuits, so the tree is
                ' rebuilt.
                UpdateControls()

            Case Else
                'let a vdraw tool action handle this
                Applications.WindowsForms.ToolsHandler.VDrawToolAction(
                    cmd, _pnlDistribution.VdDocument, Nothing)
        End Select

        ' True is returned for every command, including the ones passed on to the vdraw handler.
        Return True
    End Function

    ''' <summary>
    ''' Key strokes are received but not handled here.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) _
        Implements WindowsForms.IReceivesActions.ProcessKeyStroke

    End Sub

#End Region

#Region "Custom Methods"
    ''' <summary>
    ''' Every entity is removed first, so a panel that is not low voltage ends up with an empty
    ''' drawing plus the watermark.
    ''' </summary>
    Private Sub UpdatePinakasSelectivity(ActiveBusbarElement As BusbarElement)
        _pnlDistribution.VdDocument.Document.Model.Entities.RemoveAll()

        _pnlDistribution.SetVdCursor(Drawings.CursorType.Wait)
        ' Curves are drawn only when the element belongs to a panel and that panel's node type is
        ' LowVoltage.
        If ActiveBusbarElement.Pinakas IsNot Nothing AndAlso ActiveBusbarElement.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
            _CharacteristicsCurver.DrawSelectivityDesignWithForm(ActiveBusbarElement, ActiveProject)

            _pnlDistribution.VdDocument.PenCapsSquare = True
            _pnlDistribution.VdDocument.EnableAutoGripOn = False
            _pnlDistribution.VdDocument.ActiveLayOut.BkColorEx = Color.White
            _pnlDistribution.VdDocument.ShowUCSAxis = False
            ' The view zooms to the drawn extents and then applies a further 1.1 scale, with a
            ' redraw at the end.
            _pnlDistribution.VdDocument.ZoomExtents()
            _pnlDistribution.VdDocument.ZoomScale(1.1)
            _pnlDistribution.VdDocument.Redraw(True)
        End If
        ' The watermark is added on every call, whether or not a chart was drawn.
        vdUtil.Documents.AddWatermark(
            _pnlDistribution.VdDocument,
            Licensing.License.Instance.Restrictions.WatermarkText1, Color.LightPink)
    End Sub
#End Region

#Region "Localisation"
    Public Sub Localize(Language As String) Implements WindowsForms.ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property
#End Region

#Region "Custom Properties"
    Public ReadOnly Property DrawingFileName() As String
        Get
            ' Without an active pinakas the short name part is left empty. With code
            ' "P1" and short name "MAIN" the name is "P1_MAIN_selectivity_check-drawing" before
            ' bad characters are removed.
            Dim pinakas As Pinakas = ActivePinakas
            Return FileSystem.RemoveBadCharactersFromFileName(String.Format("{0}_{1}_selectivity_check-drawing", ActiveProject.Code, If(pinakas Is Nothing, "", pinakas.ShortName)))
        End Get
    End Property

    ''' <summary>
    ''' This property returns the active node of this document
    ''' </summary>
    Private ReadOnly Property ActiveNode As DistributionNode
        Get
            Return _pnlDistribution.ActiveNode
        End Get
    End Property

    ''' <summary>
    ''' This property returns the active project of this document
    ''' </summary>
    Private ReadOnly Property ActiveProject As ElectricalProject
        Get
            Return _pnlDistribution.Project
        End Get
    End Property

    ''' <summary>
    ''' This property returns the active pinakas
    ''' </summary>
    Private ReadOnly Property ActivePinakas As Pinakas
        Get
            ' DirectCast of a Nothing node gives Nothing, which the callers test for before using
            ' the panel.
            Return DirectCast(ActiveNode, Pinakas)
        End Get
    End Property
#End Region

    Private Sub SetIcons()
    End Sub

#Region "Translations"
    Private ReadOnly Property Strings(p1 As String, ParamArray param() As String) As String
        Get
            ' Without the control list, the lookup returns the key followed by " not found" in
            ' place of a translated string.
            Return If(_Controls IsNot Nothing, _
                _Controls.GetMergedString(p1, param), _
                String.Format("{0} not found", p1))
        End Get
    End Property
#End Region

#Region "Toolset"
    Private WithEvents _toolSet As Toolset
    ''' <summary>
    ''' Contains the zoom tools.
    ''' </summary>
    Public ReadOnly Property ToolSet() As Toolset Implements IHasToolSet.ToolSet
        Get
            ' The toolset is built once, on first access, and then reused.
            If _toolSet Is Nothing Then
                _toolSet = New Toolset(New Toolset() {})

                _toolSet.Ribbon.AddTabs(
                    New RibbonTab() _
                        {
                            New RibbonTab(
                                "TabElectricalDistribution",
                            "", "", True)
                        })

                ' The tab key must match the one added just above, or the zoom group cannot be
                ' attached.
                _toolSet.Ribbon.Tab("TabElectricalDistribution").AddGroups(
                    New RibbonGroup() _
                        {
                            RibbonGroups.GetVDZoomGroup(Applications.Application.Current.Language)
                        })
            End If
            Return _toolSet
        End Get
    End Property

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ' Whatever tool changed, the whole toolset is republished without selecting its last tab.
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
    End Sub

    Private Sub EnableDisableTools()
        ' The parent updates tool states first, so the ribbon published next shows those states.
        _pnlDistribution.EnableDisableTools()
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

#End Region

#Region "Event Handlers"

    Private Sub MyPinakasTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyPinakasTree.AfterSelect
        ' With no active panel there is nothing to draw, so tree clicks are ignored.
        If ActivePinakas Is Nothing Then Return

        ' Nodes with no busbar element in their Tag, such as the panel node, fall back to the
        ' panel's incomer circuit.
        Dim newCircuit As BusbarElement = TryCast(e.Node.Tag, BusbarElement)
        If newCircuit Is Nothing Then
            newCircuit = ActivePinakas.IncomerCircuit
        End If
        UpdatePinakasSelectivity(newCircuit)
    End Sub

#End Region
    
#Region "Procedures for this tab"
    Private Sub EnableDisableControls()
    End Sub

    ''' <summary>
    ''' The tree is emptied when the parent has no active panel; otherwise it lists the panel's
    ''' busbar tree with nodes named by protective device.
    ''' </summary>
    Private Sub LoadMyPinakasTree()
        If _pnlDistribution.ActivePinakas Is Nothing Then
            MyPinakasTree.Nodes.Clear()
        Else
            Forms.LoadBusBarsTree(ActiveProject, MyPinakasTree, ActivePinakas, ActivePinakas, True, Forms.CircuitNodesNameTypes.ProtectiveDeviceName)
        End If
    End Sub

    Private Sub pnlPinakasSelectivity_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The chart wraps the parent's document. The range 10 to 100000 is passed beside the label
        ' "I [A]", and 0.001 to 10000 beside "t [s]".
        _CharacteristicsCurver = New Sketches.Selectivity(New Drawings.Document(_pnlDistribution.VdDocument),
                                                          260, 180, 10, 100000, "I [A]", 0.001, 10000, "t [s]")
    End Sub

    Private Sub Me_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        ' The visible branch uses the chart helper with no Nothing check, so it assumes Load has
        ' already run.
        If Visible Then
            EnableDisableTools()
            EnableDisableControls()
            _pnlDistribution.UpdateTreeNodeInfo(Nothing)
            ' The mini view tab takes this control's localised title while it is shown.
            _pnlDistribution.miniVD.TabText = _Controls.GetString("MiniVDTabText")

            ' Chart browsing is on only while the control is visible; when hidden, the chart is
            ' set to do nothing so it stops reacting.
            _CharacteristicsCurver.Chart.CurrentAction = Drawings.Charts.CharacteristicsChart.Actions.JustBrowsing
        Else
            If _CharacteristicsCurver IsNot Nothing Then
                _CharacteristicsCurver.Chart.CurrentAction = Drawings.Charts.CharacteristicsChart.Actions.DoNothing
            End If
        End If
    End Sub

#End Region

#Region "IRaisesGenericEvent"
    ''' <summary>
    ''' Listeners return a result through the ByRef argument; Action uses this to fetch the
    ''' project's drawings folder.
    ''' </summary>
    Public Event GenericEvent(sender As Object, param As String, ByRef ret As Object) _
        Implements WindowsForms.IRaisesGenericEvent.GenericEvent
#End Region

#Region "Interface Implementation"
    Public Event FocusRibbonTab(ToolsetKey As String) Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event DataChanged(ByVal cmd As Undo.Command, sender As Object) Implements Undo.IDataChanger.DataChanged
    Public Event UpdateVisualisedToolset(ByVal visualised As Object, SelectLastTab As Boolean) Implements IHasToolSet.UpdateVisualisedToolset
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    Private WithEvents _Controls As WindowsForms.XControlList
    ''' <summary>
    ''' A data change from any localised control is passed on for undo, then the tree, tools and
    ''' controls are refreshed in that order.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As WindowsForms.XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
        UpdateControls()
        EnableDisableTools()
        EnableDisableControls()
    End Sub
#End Region

End Class
End Namespace
