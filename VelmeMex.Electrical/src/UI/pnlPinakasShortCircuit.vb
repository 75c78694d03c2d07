' Shows short-circuit information for the distribution node selected in a parent pnlDistribution,
' treating that node as a Pinakas. Localized controls are bound to both the node and its project.
' The parent owns the drawing document, the active node and the project, and this panel reads them
' through private properties each time it needs them. Commands arrive through Action and cover
' printing, PDF/DWG export, copying the drawing into the project drawings, clipboard node
' operations and undo refreshes. Edits are raised as DataChanged commands and followed by
' UpdateControls, which rebinds the controls and sets which sections are visible.
Imports System.Drawing.Printing
Imports System.Windows.Forms

Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Drawings
Imports VelmeMex.Reports
Imports VelmeMex.Undo
Imports VelmeMex.Util
Imports VelmeMex.vdUtil
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Extensions
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Imaging
Imports VectorDraw.Professional.vdObjects

Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Sketches
Imports VelmeMex.NationalStandards.Greek

Namespace UI
Public Class pnlPinakasShortCircuit
    Implements IDistributionControl

    Implements IDataChanger
    Implements IHasToolSet
    Implements ILocalizable
    Implements IRaisesGenericEvent
    Implements IReceivesActions

    ''' <summary>
    ''' Wraps this control's children under the "electricaldesign\&lt;Name&gt;" key for localization
    ''' and data binding, and supplies the formatted strings used by _strings. It is declared
    ''' WithEvents so that ControlChangedData reaches the handler at the end of the class.
    ''' </summary>
    Private WithEvents _Controls As XControlList

    ''' <summary>
    ''' The parent panel provides the drawing document, the active node and the project; every
    ''' accessor here goes through it.
    ''' </summary>
    Private _pnlDistribution As pnlDistribution

    ''' <summary>
    ''' Stays Nothing until the ToolSet property first builds it.
    ''' </summary>
    Private WithEvents _toolSet As Toolset

    Private _ShortCircuiter As ShortCircuiter

    Private _HelpTopic As String = "shortcircuit"

    ''' <summary>
    ''' InitializeComponent must run first so the child controls exist before XControlList wraps and
    ''' localizes them. parentControl must be assigned before ShortCircuiter is created, because
    ''' that step reads its VdDocument.
    ''' </summary>
    Public Sub New(parentControl As pnlDistribution)
        InitializeComponent()
        _pnlDistribution = parentControl

        _Controls = New XControlList(Me, $"electricaldesign\{Me.Name}", False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)

        Fonts.SetFont(Me, True)
        SetIcons()

        _ShortCircuiter = New ShortCircuiter(_pnlDistribution.VdDocument)
    End Sub

    Public ReadOnly Property HelpTopic As String Implements IDistributionControl.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

    Public ReadOnly Property HasControlsArea As Boolean Implements IDistributionControl.HasControlsArea
        Get
            Return _HasControlsArea
        End Get
    End Property
    ''' <summary>
    ''' The host shows the controls and vector drawing areas for this panel, but not the pictures
    ''' area.
    ''' </summary>
    Private _HasControlsArea As Boolean = True

    Public ReadOnly Property HasVectorDrawingArea As Boolean Implements IDistributionControl.HasVectorDrawingArea
        Get
            Return _HasVectorDrawingArea
        End Get
    End Property
    Private _HasVectorDrawingArea As Boolean = True

    Public ReadOnly Property HasPicturesArea As Boolean Implements IDistributionControl.HasPicturesArea
        Get
            Return _HasPicturesArea
        End Get
    End Property
    Private _HasPicturesArea As Boolean = False

    Public Property ControlAreaWidth As Integer Implements IDistributionControl.ControlAreaWidth

    Public Property VectorDrawingAreaWidth As Integer Implements IDistributionControl.VectorDrawingAreaWidth

    Public Property PicturesAreaWidth As Integer Implements IDistributionControl.PicturesAreaWidth

    ''' <summary>
    ''' Cut follows copy, so both report False even though Action still handles the "cut" and "copy"
    ''' commands.
    ''' </summary>
    Public Function CanCut() As Boolean Implements IDistributionControl.CanCut
        Return CanCopy()
    End Function

    Public Function CanCopy() As Boolean Implements IDistributionControl.CanCopy
        Return False
    End Function

    Public Function CanPaste() As Boolean Implements IDistributionControl.CanPaste
        Return False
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

    End Sub

    ''' <summary>
    ''' The early exit also protects UpdateUnboundControls, which calls a method on ActivePinakas
    ''' without checking it. The node is bound first, then the project, then the parent is told
    ''' about the node, and the unbound controls are refreshed last.
    ''' </summary>
    Public Sub UpdateControls() Implements IDistributionControl.UpdateControls
        If ActivePinakas Is Nothing Then Exit Sub

        _Controls.SetDatasource(ActivePinakas, "Pinakes")
        _Controls.SetDatasource(ActiveProject, "Project")
        _pnlDistribution.UpdatePinakasShortCircuit(ActivePinakas)

        UpdateUnboundControls()
    End Sub

    ''' <summary>
    ''' The panel counts as active exactly when it is visible.
    ''' </summary>
    Public ReadOnly Property IsControlActive As Boolean Implements IDistributionControl.IsControlActive
        Get
            Return Me.Visible
        End Get
    End Property

    ''' <summary>
    ''' Commands are matched after ToLowerInvariant, so "Copy" and "copy" behave the same. The
    ''' function returns True for every command, including unknown ones.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean _
        Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant()

            Case "distribution-print"
                ' The dialog allows only page 1: no print to file and no selection, since the
                ' drawing is printed as one landscape sheet.
                Dim PrintDialog1 As PrintDialog = New PrintDialog()
                PrintDialog1.AllowCurrentPage = True
                PrintDialog1.AllowSomePages = True
                PrintDialog1.AllowPrintToFile = False
                PrintDialog1.AllowSelection = False
                PrintDialog1.PrinterSettings.MaximumPage = 1
                PrintDialog1.PrinterSettings.MinimumPage = 1
                PrintDialog1.PrinterSettings.PrintRange = PrintRange.AllPages
                PrintDialog1.PrinterSettings.FromPage = 1
                PrintDialog1.PrinterSettings.ToPage = 1

                If PrintDialog1.ShowDialog() = DialogResult.OK Then
                    Dim vpSetting As PrinterSettings = New PrinterSettings()
                    ' The selected printer name is copied into the active layout's printer, the
                    ' layout is fitted to the drawing extents, and then it is sent to the printer.
                    _pnlDistribution.VdDocument.ActiveLayOut.Printer.LandScape = True
                    _pnlDistribution.VdDocument.ActiveLayOut.Printer.PrinterName _
                        = PrintDialog1.PrinterSettings.PrinterName()
                    _pnlDistribution.VdDocument.ActiveLayOut.Printer.PrintExtents()
                    _pnlDistribution.VdDocument.ActiveLayOut.Printer.PrintOut()
                End If

            Case "distribution-pdf", "distribution-dwg"
                ' The suggested name comes from DrawingFileName. The DWG command offers several
                ' DWG and DXF formats, while the PDF command offers only PDF.
                Dim filename As String = Me.DrawingFileName
                Dim filter As String
                filter = If(cmd.ToLowerInvariant = "distribution-dwg",
                            "DWG 2013 (*.dwg)|*.dwg|DWG 2010 (*.dwg)|*.dwg|DWG 2007 (*.dwg)|*.dwg|DWG 2004 (*.dwg)|*.dwg|DWG 2000 (*.dwg)|*.dwg|DWG 12 (*.dwg)|*.dwg|DXF 2013 (*.dxf)|*.dxf|DXF 2010 (*.dxf)|*.dxf|DXF 2004 (*.dxf)|*.dxf|DXF 2000 (*.dxf)|*.dxf|DXF 12 (*.dxf)|*.dxf",
                            "PDF Files (*.pdf)|*.pdf")
                If vdUtil.Documents.SaveDocumentWithDialog(_pnlDistribution.VdDocument,
                                                           filename,
                                                           ActiveProject.PriorityExportFolder,
                                                           filter,
                                                           ActiveProject.ReportSettings.DrawingsDefaultFileType,
                                                           "") _
                    = DialogResult.OK Then
                    ' The file name is wrapped in quotes so that a path containing spaces reaches
                    ' explorer as a single argument.
                    Process.Start("explorer.exe", $"""{filename}""")
                End If

            Case "distribution-todrawing"
                If _pnlDistribution.ActiveNode IsNot Nothing Then
                    Dim drFolder As Object = Nothing
                    ' The host fills drFolder through the ByRef argument. If no handler answers,
                    ' or it returns something other than a DrawingsFolder, nothing is added.
                    RaiseEvent GenericEvent(Me, "GetProjectDrawings", drFolder)
                    If drFolder IsNot Nothing AndAlso TypeOf drFolder Is DrawingsFolder Then
                        Dim dic As Dictionary(Of String, vdDocument) = New Dictionary(Of String, vdDocument)()
                        ' The drawing is added under the active node's Name.
                        dic.Add(_pnlDistribution.ActiveNode.Name, _pnlDistribution.VdDocument)
                        pnlDrawings.AddDocumentsToDrawings(dic, CType(drFolder, DrawingsFolder))
                    End If
                End If


            Case "cut", "copy"
                Dim cut As Boolean = (cmd.ToLowerInvariant = "cut")
                ' The parent builds the clipboard command. Nothing means there was nothing to do,
                ' so no change is raised and nothing is refreshed.
                Dim cmdCopy As Command = _pnlDistribution.ClipBoardCopyNodeCmd(cut)
                If cmdCopy IsNot Nothing Then
                    RaiseEvent DataChanged(cmdCopy, Me)
                    UpdateControls()
                End If

            Case "paste"
                Dim cmdPaste As Command = _pnlDistribution.ClipBoardPasteNodeCmd()
                If cmdPaste IsNot Nothing Then
                    RaiseEvent DataChanged(cmdPaste, Me)
                    UpdateControls()
                End If

            Case "afterundo", "afterredo"
                ' Undo and redo change the data behind the bindings, so the controls are rebound.
                UpdateControls()

            Case Else
                ' Any other command is treated as a drawing tool, such as the zoom group tools,
                ' and runs on the parent's document.
                ToolsHandler.VDrawToolAction(cmd, _pnlDistribution.VdDocument, Nothing)

        End Select
        Return True
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean,
                                lCtrl As Boolean,
                                lShift As Boolean,
                                KeyCode As Keys) _
        Implements IReceivesActions.ProcessKeyStroke
    End Sub

    ''' <summary>
    ''' Built once, on first access, as a single "TabElectricalDistribution" tab holding the drawing
    ''' zoom group. That group is localized with the application language current at that moment.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _toolSet Is Nothing Then
                _toolSet = New Toolset
                _toolSet.Ribbon.AddTabs(New RibbonTab() _
                                            {New RibbonTab("TabElectricalDistribution",
                                                           "",
                                                           "",
                                                           True)})
                _toolSet.Ribbon.Tab("TabElectricalDistribution") _
                    .AddGroups(New RibbonGroup() _
                                   {RibbonGroups.GetVDZoomGroup(VelmeMex.Applications.Application.Current.Language)})
            End If
            Return _toolSet
        End Get
    End Property

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ' Any tool state change republishes the whole toolset.
        RaiseEvent UpdateVisualisedToolset(Me.ToolSet, False)
    End Sub

    Private Sub EnableDisableTools()
        ' The parent first updates which tools are enabled, and then the ribbon is republished.
        _pnlDistribution.EnableDisableTools()
        RaiseEvent UpdateVisualisedToolset(Me.ToolSet.Ribbon, False)
    End Sub

    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' The name joins the project code, the node short name and a fixed suffix, then strips
    ''' characters not allowed in file names. For example, code "P1" and short name "DB2" give
    ''' "P1_DB2_short-circuit-calculation-drawing".
    ''' </summary>
    Public ReadOnly Property DrawingFileName As String
        Get
            Return Global.VelmeMex.FileSystem _
                .RemoveBadCharactersFromFileName(
                    $"{ActiveProject.Code}_{ActiveNode.ShortName}_short-circuit-calculation-drawing")
        End Get
    End Property

    ' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
    Private Sub SetIcons()
        LabelMessage.Image = Utils.GetImage("Common\exclamation_32.png")
    End Sub

    ' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - 
    Private ReadOnly Property _strings(p1 As String, ParamArray param() As String) As String
        Get
            ' Before _Controls exists, the key is echoed back with " not found" instead of a
            ' localized text.
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return $"{p1} not found"
            End If
        End Get
    End Property

    Private ReadOnly Property ActiveNode As DistributionNode
        Get
            Return _pnlDistribution.ActiveNode
        End Get
    End Property

    Private ReadOnly Property ActiveProject As ElectricalProject
        Get
            Return _pnlDistribution.Project
        End Get
    End Property

    Private ReadOnly Property ActivePinakas As Pinakas
        Get
            ' ActiveNode is returned as a Pinakas, so every caller sees the same selected node.
            Return ActiveNode
        End Get
    End Property

    Private Sub Me_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        EnableDisableTools()
        ' Each time the panel is shown or hidden, the parent's mini drawing tab caption is set to
        ' this panel's localized text.
        _pnlDistribution.miniVD.TabText = _Controls.GetString("MiniVDTabText")
    End Sub

    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) _
        Handles _Controls.ControlChangedData
        ' The changed control is passed as the sender. The data is then rebound, and tool states
        ' are refreshed in case the edit affected them.
        RaiseEvent DataChanged(cmd, sender)
        UpdateControls()
        EnableDisableTools()
    End Sub

    Private Sub UpdateUnboundControls()
        ' The low-voltage section appears only for low-voltage nodes, and the warning label only
        ' for medium-voltage nodes.
        Group1.Visible = ((Not ActivePinakas Is Nothing) _
                          AndAlso (ActivePinakas.NodeVoltageType = NodeTypeID.LowVoltage))
        LabelWarning.Visible = ((Not ActivePinakas Is Nothing) _
                                AndAlso (ActivePinakas.NodeVoltageType = NodeTypeID.MediumVoltage))

        ' Group2 is hidden on every refresh, so it stays visible only while the check below still
        ' succeeds.
        Group2.Visible = False
        Dim pnk As Pinakas = ActivePinakas.GetMyLowVoltageRootNode()
        Dim t1 As Transformer = Nothing
        Dim t2 As Transformer = Nothing
        ' HasTwoTrafosConnected fills t1 and t2 by reference. The message then names the
        ' low-voltage root and both transformers, in that order.
        If pnk.HasTwoTrafosConnected(t1, t2) Then
            Group2.Visible = True
            LabelMessage.Text = _strings("TwoTrafoMessage", pnk.ShortName, t1.ShortName, t2.ShortName)
        End If
    End Sub

    Public Event FocusRibbonTab(ribbonTabKey As String) Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool(toolKey As String, ByRef tool As Tool) Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler _
        Implements IHasToolSet.UpdateVisualisedToolset

    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler _
        Implements IHasToolSet.DeleteRibbonGroupTools

    Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged

    ''' <summary>
    ''' objData is ByRef so handlers can return a result, as the "GetProjectDrawings" request in
    ''' Action relies on.
    ''' </summary>
    Public Event GenericEvent(sender As Object, strData As String, ByRef objData As Object) _
        Implements IRaisesGenericEvent.GenericEvent

End Class
End Namespace
