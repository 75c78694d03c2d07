' Shows and outputs a voltage drop drawing for the parent distribution panel's active node when
' that node is a Pinakas. The active node, project and drawing document all come from the parent
' panel. Ribbon and menu commands arrive as strings through Action. Action prints, exports to PDF,
' DWG or DXF, and adds the drawing to the project drawings. It turns clipboard cut, copy and paste
' into commands raised through DataChanged and passes any other command to the drawing tool
' handler. Edits in the bound controls are forwarded the same way, followed by a rebind, and
' showing or hiding the control refreshes the ribbon state.
Imports VelmeMex.DataTypes
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Drawings.UI
Imports VelmeMex.Drawings
Imports VelmeMex.Projects
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Undo
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Serialization
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Applications.WindowsForms
Imports Infragistics.Win.UltraWinTree

Namespace UI
Public Class pnlPinakasVoltageDrop
    Implements VelmeMex.Electrical.UI.IDistributionControl
    Implements VelmeMex.Undo.IDataChanger
    Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet
    Implements VelmeMex.WindowsForms.ILocalizable
    Implements VelmeMex.WindowsForms.IRaisesGenericEvent
    Implements VelmeMex.WindowsForms.IReceivesActions

    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event DataChanged(ByVal cmd As Command, ByVal sender As Object) Implements IDataChanger.DataChanged
    Public Event UpdateVisualisedToolset(sender As Object, ReCalculateLayout As Boolean) Implements IHasToolSet.UpdateVisualisedToolset
    Public Event GenericEvent(sender As Object, EventName As String, ByRef EventArguments As Object) Implements IRaisesGenericEvent.GenericEvent
    Public Event DeleteRibbonGroupTools As VelmeMex.WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupTools

    ''' <summary>
    ''' Set only in the constructor and dereferenced without checks everywhere, so the constructor
    ''' must receive a non-Nothing parent.
    ''' </summary>
    Private _pnlDistribution As pnlDistribution

    ''' <summary>
    ''' Declared WithEvents so that _Controls_ControlChangedData receives edits made in the bound
    ''' controls.
    ''' </summary>
    Private WithEvents _Controls As XControlList
    ''' <summary>
    ''' Stays Nothing until the ToolSet property first builds it.
    ''' </summary>
    Private WithEvents _toolSet As Toolset
    Private _HelpTopic As String = "voltagedrop"

    Public Sub New(parentControl As pnlDistribution)
        MyBase.New

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _pnlDistribution = parentControl

        ' The resource key uses Me.Name, so it must come after InitializeComponent has assigned
        ' the name.
        _Controls = New XControlList(Me, String.Format("electricaldesign\{0}", Me.Name), False)
        ' Applies the current application language at once; the Localize method reapplies a
        ' different one later.
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)

        Fonts.SetFont(Me, True)
        SetIcons()

    End Sub

    Public ReadOnly Property HelpTopic As String Implements IDistributionControl.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

    ''' <summary>
    ''' Only the vector drawing area is reported as present.
    ''' </summary>
    Public ReadOnly Property HasControlsArea As Boolean = False Implements IDrawingAreaUC.HasControlsArea

    Public ReadOnly Property HasVectorDrawingArea As Boolean = True Implements IDrawingAreaUC.HasVectorDrawingArea

    Public ReadOnly Property HasPicturesArea As Boolean = False Implements IDrawingAreaUC.HasPicturesArea

    Public Property ControlAreaWidth As Integer Implements IDrawingAreaUC.ControlAreaWidth


    Public Property VectorDrawingAreaWidth As Integer Implements IDrawingAreaUC.VectorDrawingAreaWidth


    Public Property PicturesAreaWidth As Integer Implements IDrawingAreaUC.PicturesAreaWidth

    ''' <summary>
    ''' Cut simply mirrors CanCopy, so the two always agree.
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

    ''' <summary>
    ''' Export needs a Pinakas because DrawingFileName reads its ShortName; this check and
    ''' CanProduceDWG guard that.
    ''' </summary>
    Public Function CanProducePDF() As Boolean Implements IDistributionControl.CanProducePDF

        Return ActivePinakas IsNot Nothing

    End Function

    Public Function CanProduceDWG() As Boolean Implements IDistributionControl.CanProduceDWG

        Return ActivePinakas IsNot Nothing

    End Function

    Public Sub Calculate() Implements IDistributionControl.Calculate

        If ActiveNode IsNot Nothing AndAlso ActiveNode.GetType Is GetType(Elements.Pinakas) Then

        End If

    End Sub

    Public Sub UpdateControls() Implements IDistributionControl.UpdateControls

        ' If the active node is not a Pinakas, nothing is rebound, and the controls keep their
        ' previous data source.
        If ActivePinakas Is Nothing Then Exit Sub

        _Controls.SetDatasource(ActivePinakas, "Pinakes")
        ' Has the parent rebuild the voltage drop drawing in the shared document for this Pinakas.
        _pnlDistribution.UpdatePinakasVoltageDrop(ActivePinakas)

    End Sub

    Public ReadOnly Property IsControlActive() As Boolean Implements IDistributionControl.IsControlActive
        Get
            Return Me.Visible
        End Get
    End Property

    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action

        ' Commands are matched in lower case, so "Print" and "PRINT" select the same branch; cmd
        ' must not be Nothing.
        Select Case cmd.ToLowerInvariant
            Case "voltagedrop-print", "print", "preview", "distribution-print"

                Dim dlgPrint As New PrintDialog

                dlgPrint.AllowCurrentPage = True
                dlgPrint.AllowSomePages = True
                dlgPrint.AllowPrintToFile = False
                dlgPrint.AllowSelection = False
                ' The dialog is restricted to page 1 only, since the output is one sheet.
                dlgPrint.PrinterSettings.MaximumPage = 1
                dlgPrint.PrinterSettings.MinimumPage = 1
                dlgPrint.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.AllPages
                dlgPrint.PrinterSettings.FromPage = 1
                dlgPrint.PrinterSettings.ToPage = 1

                If dlgPrint.ShowDialog = DialogResult.OK Then

                    Dim prinserrigs As New System.Drawing.Printing.PrinterSettings


                    ' Printing goes through the parent document's active layout, which is forced
                    ' to landscape. Only the printer name is taken from the dialog, so choices
                    ' such as copies are not carried over.
                    _pnlDistribution.VdDocument.ActiveLayOut.Printer.LandScape = True
                    _pnlDistribution.VdDocument.ActiveLayOut.Printer.PrinterName = dlgPrint.PrinterSettings.PrinterName
                    ' The extents are set on the layout's printer before PrintOut sends the job.
                    _pnlDistribution.VdDocument.ActiveLayOut.Printer.PrintExtents()
                    _pnlDistribution.VdDocument.ActiveLayOut.Printer.PrintOut()

                End If

            Case "distribution-pdf", "distribution-dwg"

                ' For project code "P12" and ShortName "A1" this is
                ' "P12_A1_voltage-drop-check-drawing" with bad file name characters removed.
                Dim strFileName As String = DrawingFileName

                ' The DWG command offers several DWG and DXF formats; the PDF command offers only
                ' PDF.
                Dim filter As String = If(cmd.ToLowerInvariant = "distribution-dwg", "DWG 2013 (*.dwg)|*.dwg|DWG 2010 (*.dwg)|*.dwg|DWG 2007 (*.dwg)|*.dwg|DWG 2004 (*.dwg)|*.dwg|DWG 2000 (*.dwg)|*.dwg|DWG 12 (*.dwg)|*.dwg|DXF 2013 (*.dxf)|*.dxf|DXF 2010 (*.dxf)|*.dxf|DXF 2004 (*.dxf)|*.dxf|DXF 2000 (*.dxf)|*.dxf|DXF 12 (*.dxf)|*.dxf", "PDF Files (*.pdf)|*.pdf")

                ' The dialog starts in the project's priority export folder, with the project's
                ' default drawing file type.
                Dim lDialogResult As DialogResult = VelmeMex.vdUtil.Documents.SaveDocumentWithDialog(_pnlDistribution.VdDocument, strFileName, ActiveProject.PriorityExportFolder,
                                                                                                  filter,
                                                                                                  ActiveProject.ReportSettings.DrawingsDefaultFileType, "")
                If lDialogResult = Windows.Forms.DialogResult.OK Then
                    ' The path is wrapped in quotes so that spaces do not split it into several
                    ' arguments for explorer.exe.
                    Process.Start("explorer.exe", """" & strFileName & """")
                End If

            Case "distribution-todrawing"

                ' This branch uses the parent's active node of any type, not only a Pinakas.
                If _pnlDistribution.ActiveNode IsNot Nothing Then

                    Dim lDrawingsFolder As Object = Nothing
                    ' The ByRef argument is filled in by a handler. If no handler sets it to a
                    ' DrawingsFolder, nothing is added.
                    RaiseEvent GenericEvent(Me, "GetProjectDrawings", lDrawingsFolder)

                    If lDrawingsFolder IsNot Nothing AndAlso TypeOf lDrawingsFolder Is DrawingsFolder Then

                        Dim lDocs As New System.Collections.Generic.Dictionary(Of String, Global.VectorDraw.Professional.vdObjects.vdDocument)
                        ' The parent's current document is keyed by the node name.
                        lDocs.Add(_pnlDistribution.ActiveNode.Name, _pnlDistribution.VdDocument)

                        pnlDrawings.AddDocumentsToDrawings(lDocs, DirectCast(lDrawingsFolder, DrawingsFolder))

                    End If

                End If


            Case "cut", "copy"

                ' One parent call serves both commands; this flag selects cut behaviour.
                Dim cliboardCutMode As Boolean = cmd.ToLowerInvariant = "cut"

                Dim cmdRemap As Command = _pnlDistribution.ClipBoardCopyNodeCmd(cliboardCutMode)
                ' When the parent returns Nothing, no event is raised and the controls are not
                ' rebound.
                If cmdRemap IsNot Nothing Then

                    RaiseEvent DataChanged(cmdRemap, Me)
                    UpdateControls()

                End If

            Case "paste"

                Dim cmdPaste As Command = _pnlDistribution.ClipBoardPasteNodeCmd()
                If cmdPaste IsNot Nothing Then
                    RaiseEvent DataChanged(cmdPaste, Me)
                    UpdateControls()
                End If

            ' After undo or redo, the controls are rebound so they show the restored data.
            Case "afterundo", "afterredo"

                UpdateControls()

            Case Else

                ' Every other command, including unrecognised ones, goes to the drawing tool
                ' handler with the shared document.
                ToolsHandler.VDrawToolAction(cmd, _pnlDistribution.VdDocument, Nothing)

        End Select

        ' Returns True whether or not the command did anything, so callers cannot tell handled
        ' from ignored commands.
        Return True

    End Function

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements VelmeMex.WindowsForms.IReceivesActions.ProcessKeyStroke

    End Sub

    Public Sub Localize(ByVal Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize

        _Controls.Localize(Language)

    End Sub


    Public ReadOnly Property ResxFiles() As System.Collections.Generic.List(Of System.String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            ' The resx list is looked up by the control's name, the same name used for the
            ' XControlList key.
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    Public ReadOnly Property DrawingFileName As String
        Get
            Return FileSystem.FileSystem.RemoveBadCharactersFromFileName(String.Format("{0}_{1}_voltage-drop-check-drawing", ActiveProject.Code, ActivePinakas.ShortName))
        End Get
    End Property

    Private ReadOnly Property ActiveNode As Elements.DistributionNode
        Get
            Return _pnlDistribution.ActiveNode
        End Get
    End Property

    Private ReadOnly Property ActiveProject As ElectricalProject
        Get
            Return _pnlDistribution.Project
        End Get
    End Property

    ''' <summary>
    ''' The node is converted to Pinakas with a checked cast. Nothing stays Nothing, and an active
    ''' node of any other type also gives Nothing.
    ''' </summary>
    Private ReadOnly Property ActivePinakas As Elements.Pinakas
        Get
            Return TryCast(ActiveNode, Elements.Pinakas)
        End Get
    End Property

    Private Sub EnableDisableControls()

    End Sub

    Private Sub SetIcons()
    End Sub

    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            ' Built once and reused afterwards. The zoom group reads the language only at this
            ' first access, so a later language change does not rebuild it.
            If _toolSet Is Nothing Then

                _toolSet = New Toolset()

                ' One tab holding a single zoom group.
                _toolSet.Ribbon.AddTabs({New RibbonTab("TabElectricalDistribution", "", "", True)})

                _toolSet.Ribbon.Tab("TabElectricalDistribution").AddGroups(
                    {
                        RibbonGroups.GetVDZoomGroup(VelmeMex.Applications.Application.Current.Language)
                    })

            End If
            Return _toolSet
        End Get
    End Property

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateMyToolset
        ' Reading ToolSet here creates the toolset if it does not exist yet. This passes the whole
        ' toolset, while EnableDisableTools passes only its Ribbon.
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
    End Sub

    Private Sub EnableDisableTools()

        ' The parent updates the tool states first, then the host is asked to redraw them without
        ' recalculating the layout.
        _pnlDistribution.EnableDisableTools()

        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)

    End Sub

    ''' <summary>
    ''' Runs on both show and hide, so the ribbon and the caption are refreshed either way.
    ''' </summary>
    Private Sub Me_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged

        EnableDisableTools()
        EnableDisableControls()

        ' The parent's mini view tab caption is set from this control's localized strings, so it
        ' follows whichever panel last changed visibility.
        _pnlDistribution.miniVD.TabText = _Controls.GetString("MiniVDTabText")

    End Sub

    ''' <summary>
    ''' The command is forwarded before the rebind, so listeners see the change before the controls
    ''' refresh.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData

        ' The sender passed on is the XControl that changed, not Me as in the clipboard branches.
        RaiseEvent DataChanged(cmd, sender)

        UpdateControls()
        EnableDisableTools()
        EnableDisableControls()


    End Sub

End Class
End Namespace
