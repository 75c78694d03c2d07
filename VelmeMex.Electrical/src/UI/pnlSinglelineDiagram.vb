' Displays a single-line diagram of the active distribution panel in a vector drawing control and
' handles paging, printing, PDF/DWG export and display options for it. The parent distribution
' panel supplies the project, its electrical settings and the active panel. A Singleline sketcher,
' created on Load, splits the diagram into pages and draws one page at a time. Ribbon tools raise
' UpdateMyToolset and commands arrive through Action; both change page state or sketch options and
' then redraw through UpdateDrawing. EnableDisableTools then syncs the navigation buttons and page
' label with _ActivePage and _PageCount.
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Sketches


Namespace UI
Partial Public Class pnlSinglelineDiagram
    Implements IDistributionControl, IHasBusBar, IDataChanger, IHasHelp, IHasToolSet, ILocalizable, IRaisesGenericEvent, IReceivesActions, IPanelWithVdraw

#Region "Events"
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent

    ''' <summary>
    ''' Owning panel, set in the constructor; ActiveProject, ES and ActivePinakas all read through
    ''' it, so it must be assigned before the toolset or any drawing code runs.
    ''' </summary>
    Private _pnlDistribution As pnlDistribution

#End Region

#Region "Properties"
    ''' <summary>
    ''' Key this panel passes to the help system.
    ''' </summary>
    Public ReadOnly Property HelpTopic As String = "singleline" Implements IDistributionControl.HelpTopic, IHasHelp.HelpTopic
#End Region

#Region "IPanelWithVdraw"
    ''' <summary>
    ''' Only the controls area is shown; the vector drawing and pictures areas are off.
    ''' </summary>
    Public ReadOnly Property HasControlsArea As Boolean = True Implements IDistributionControl.HasControlsArea
    Public ReadOnly Property HasVectorDrawingArea As Boolean = False Implements IDistributionControl.HasVectorDrawingArea
    Public ReadOnly Property HasPicturesArea As Boolean = False Implements IDistributionControl.HasPicturesArea
    Public Property ControlAreaWidth As Integer Implements IDistributionControl.ControlAreaWidth
    Public Property VectorDrawingAreaWidth As Integer Implements IDistributionControl.VectorDrawingAreaWidth
    Public Property PicturesAreaWidth As Integer Implements IDistributionControl.PicturesAreaWidth
#End Region

#Region "IHasToolSet Implementation"

    ''' <summary>
    ''' Cut follows copy, so both stay disabled; the diagram is generated output and cannot be
    ''' edited here.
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

    ''' <summary>
    ''' Print, PDF and DWG are always offered; Action handles them through the print and export
    ''' branches.
    ''' </summary>
    Public Function CanPrint() As Boolean Implements IDistributionControl.CanPrint
        Return True
    End Function

    Public Function CanProducePDF() As Boolean Implements IDistributionControl.CanProducePDF
        Return True
    End Function

    Public Function CanProduceDWG() As Boolean Implements IDistributionControl.CanProduceDWG
        Return True
    End Function

#End Region

    Public Sub Calculate() Implements IDistributionControl.Calculate

    End Sub

    ''' <summary>
    ''' Repaginates and redraws the active panel from page 1. It exits quietly if the drawing
    ''' control or its document is not ready yet. Without an active panel it only refreshes the
    ''' tools. Changing the format mode also calls this, because the page count changes.
    ''' </summary>
    Public Sub UpdateControls() Implements IDistributionControl.UpdateControls
        If VD Is Nothing Then Return
        If VD.BaseControl.ActiveDocument Is Nothing Then Return

        If ActivePinakas IsNot Nothing Then
            ' Recomputes how the panel is split into pages; NumberOfPages is read only after this.
            _ecoSingle.PreparePinakasPages(ActiveProject, ActivePinakas, True, False)
            ' Pages are 1-based, so a new pagination always starts on the first page.
            _ActivePage = 1
            _PageCount = _ecoSingle.NumberOfPages

            UpdateDrawing()
        End If
        EnableDisableTools()
    End Sub

#Region "ILocalizable Implementation"
    ''' <summary>
    ''' Counts as active whenever the control is visible.
    ''' </summary>
    Public ReadOnly Property IsControlActive As Boolean Implements IDistributionControl.IsControlActive
        Get
            Return Visible
        End Get
    End Property

    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            ' Resource files are looked up by the control's Name.
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Maps the ribbon view options to a panel view. Select Case True returns the first checked
    ''' option, so Alpha wins when both are checked; with neither checked the view is hierarchical.
    ''' </summary>
    Private ReadOnly Property _PanelView As Forms.PanelViews
        Get
            Select Case True
                Case ToolSet.OptionTool("PanelViewAlpha").Checked
                    Return Forms.PanelViews.Alphabetical
                Case ToolSet.OptionTool("PanelViewLayers").Checked
                    Return Forms.PanelViews.PerLevel
                Case Else
                    Return Forms.PanelViews.Hierachical
            End Select
        End Get
    End Property

#Region "Actions"
    ''' <summary>
    ''' Runs a ribbon or menu command, matched without regard to case. Every branch ends by
    ''' refreshing tool states, and the result is always True. Commands not listed fall through to
    ''' the shared drawing-tool handler.
    ''' </summary>
    Public Function Action(cmd As String, Optional e As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "previouspage"
                ' Steps back one page but never below 1; with _ActivePage at 1 the page stays 1
                ' and the drawing is simply redrawn.
                _ActivePage -= 1
                If _ActivePage < 1 Then _ActivePage = 1
                UpdateDrawing()
            Case "nextpage"
                ' Steps forward but stops at _PageCount; with 3 pages and page 3 showing, 4 is
                ' clamped back to 3.
                _ActivePage += 1
                If _ActivePage > _PageCount Then _ActivePage = _PageCount
                UpdateDrawing()
            Case "distribution-printall"
            Case "distribution-print", "print", "preview"
                ' Fills the print dialog with the diagram's page range, 1 to _PageCount, selects
                ' all pages and allows current-page and custom ranges. Cancelling the dialog skips
                ' printing.
                Dim pd As New PrintDialog()
                With pd
                    .AllowCurrentPage = True
                    .AllowSomePages = True
                    .AllowPrintToFile = False
                    .AllowSelection = False
                    .PrinterSettings.MaximumPage = _PageCount
                    .PrinterSettings.MinimumPage = 1
                    .PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.AllPages
                    .PrinterSettings.FromPage = 1
                    .PrinterSettings.ToPage = _PageCount
                    If .ShowDialog() <> DialogResult.OK Then Exit Select
                End With
                Dim settings = New System.Drawing.Printing.PrinterSettings()
                ' The page on screen is stored so it can be shown again after printing, which
                ' redraws every page it prints.
                Dim currentPage = _ActivePage
                ' The default range is the current page only; that is what remains when the dialog
                ' returns CurrentPage.
                Dim firstPage = _ActivePage
                Dim lastPage = _ActivePage
                If pd.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.AllPages Then
                    firstPage = 1
                    lastPage = _PageCount
                ElseIf pd.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages Then
                    ' A custom range is used as entered; FromPage 2 and ToPage 4 prints pages 2, 3
                    ' and 4.
                    firstPage = pd.PrinterSettings.FromPage
                    lastPage = pd.PrinterSettings.ToPage
                End If
                For page = firstPage To lastPage
                    ' Each page must be drawn into the document before it is printed, because the
                    ' printer works from whatever the document holds.
                    _ActivePage = page
                    UpdateDrawing()
                    ' Printer settings are set again for each page: landscape, the paper and
                    ' printer picked in the dialog, full extents scaled to fit.
                    VD.BaseControl.LayOut.Printer.LandScape = True
                    VD.BaseControl.LayOut.Printer.SelectPaper(pd.PrinterSettings.DefaultPageSettings.PaperSize.PaperName)
                    VD.BaseControl.LayOut.Printer.PrinterName = pd.PrinterSettings.PrinterName
                    VD.BaseControl.LayOut.Printer.PrintExtents()
                    VD.BaseControl.LayOut.Printer.PrintScaleToFit()
                    VD.BaseControl.LayOut.Printer.PrintOut()
                Next
                ' Restores and redraws the page that was showing before printing.
                _ActivePage = currentPage
                UpdateDrawing()
            Case "distribution-pdf", "distribution-dwg"
                ' The suggested file name comes from the project, panel and current page, as built
                ' in DrawingFileName.
                Dim newdrawingFileName = DrawingFileName
                Dim filters As String
                filters = "PDF Files (*.pdf)|*.pdf"
                ' DWG export offers DWG and DXF in several versions; otherwise only PDF is
                ' offered.
                If (cmd.ToLowerInvariant = "distribution-dwg") Then
                    filters = "DWG 2013 (*.dwg)|*.dwg|DWG 2010 (*.dwg)|*.dwg|DWG 2007 (*.dwg)|*.dwg|DWG 2004 (*.dwg)|*.dwg" & _
                      "|DWG 2000 (*.dwg)|*.dwg|DWG 12 (*.dwg)|*.dwg" & _
                      "|DXF 2013 (*.dxf)|*.dxf|DXF 2010 (*.dxf)|*.dxf|DXF 2004 (*.dxf)|*.dxf" & _
                           "|DXF 2000 (*.dxf)|*.dxf|DXF 12 (*.dxf)|*.dxf"
                End If
                Dim result As DialogResult
                ' Saves the document on screen, which holds only the current page, through a save
                ' dialog that starts in the project's export folder and default drawing type.
                result = vdUtil.Documents.SaveDocumentWithDialog(VD.BaseControl.ActiveDocument,
                                       newdrawingFileName, ActiveProject.PriorityExportFolder, filters, ActiveProject.ReportSettings.DrawingsDefaultFileType, "")
                If result = DialogResult.OK Then
                    ' After a save, opens Explorer with the quoted file name, so a path with
                    ' spaces is passed as one argument.
                    Process.Start("explorer.exe", """" & newdrawingFileName & """")
                End If


            Case "distribution-todrawing"
                ' Copies the current page into the project's drawings, named after the active
                ' node. Nothing happens without an active node.
                If _pnlDistribution.ActiveNode IsNot Nothing Then
                    Dim Folder As Object = Nothing
                    ' Asks the host for the project drawings folder through GenericEvent; Folder
                    ' stays Nothing unless a handler fills it, and then nothing is added.
                    RaiseEvent GenericEvent(Me, "GetProjectDrawings", Folder)
                    If Folder IsNot Nothing AndAlso TypeOf (Folder) Is Drawings.DrawingsFolder Then
                        Dim ndocs As New Dictionary(Of String, vdDocument)
                        ' The single entry maps the node name to the document on screen.
                        ndocs.Add(_pnlDistribution.ActiveNode.Name, VD.BaseControl.ActiveDocument)

                        Architectural.UI.pnlDrawings.AddDocumentsToDrawings(ndocs, Folder)
                    End If
                End If

            Case Else
                Applications.WindowsForms.ToolsHandler.VDrawToolAction(cmd, VD)
        End Select

        EnableDisableTools()
        Return True
    End Function

    ''' <summary>
    ''' Forwards key presses to the active tool.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

        _ActiveTool.ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
    End Sub

#End Region

#Region "Fields"

    ''' <summary>
    ''' 1-based page on screen; 0 until UpdateControls has paginated once.
    ''' </summary>
    Private _ActivePage As Integer = 0
    ''' <summary>
    ''' Page count from the last pagination; the navigation buttons and print range are bounded by
    ''' it.
    ''' </summary>
    Private _PageCount As Integer
    Private _ElectricTools As New List(Of Tools.ITool)
    Private _ActiveTool As Tools.ITool
    ''' <summary>
    ''' Localized control list; it supplies the translated strings for tool captions and file names
    ''' and is bound to the electrical settings on Load.
    ''' </summary>
    Private WithEvents _Controls As XControlList

#End Region

    ''' <summary>
    ''' Finds a tool by name without regard to case. The first match wins; Nothing means no match.
    ''' </summary>
    Public Function GetElectricalTool(Toolname As String) As Tools.ITool
        For Each t In _ElectricTools
            If t.Name.ToLowerInvariant = Toolname.ToLowerInvariant Then Return t
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Draws the current page and resets the view. Shows a wait cursor while drawing, hides the UCS
    ''' axis, keeps a white background, turns off automatic grips so the sketch is not edited by
    ''' clicking, then zooms to extents and redraws. Needs _ecoSingle, so it can only run after
    ''' Load.
    ''' </summary>
    Public Sub UpdateDrawing()
        Cursor = Cursors.WaitCursor

        _ecoSingle.DrawPinakas(ActiveProject, _ActivePage)

        VDDoc.ShowUCSAxis = False
        VDDoc.ActiveLayOut.BkColorEx = Color.White
        VD.SetCursor(CursorType.Arrow)
        VDDoc.EnableAutoGripOn = False
        VDDoc.ZoomExtents()
        VDDoc.Redraw(True)
        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Builds an export name from project code, panel short name, the localized words for
    ''' single-line and page, the page number, a localized "from" and the page count. For code P1,
    ''' panel MAIN and page 2 of 3 the result is P1_MAIN_ followed by those words with 2 and 3.
    ''' Characters not allowed in file names are then removed.
    ''' </summary>
    Public ReadOnly Property DrawingFileName As String
        Get
            Return FileSystem.RemoveBadCharactersFromFileName(String.Format("{0}_{1}_{2} {3} {4} {5} {6}", ActiveProject.Code, ActivePinakas.ShortName, _Controls.GetString("Single"), _Controls.GetString("Page"), _ActivePage, SimpleLocalization.L("from", "από"), _PageCount))
        End Get
    End Property

    ''' <summary>
    ''' This panel exposes no busbar selection; both busbar members return Nothing.
    ''' </summary>
    Public ReadOnly Property ActiveBusBarElement As BusbarElement Implements IHasBusBar.ActiveBusBarElement
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property SelectedBusBarElement As List(Of BusbarElement) Implements IHasBusBar.SelectedBusBarElement
        Get
            Return Nothing
        End Get
    End Property


    Private ReadOnly Property _ActiveNode As DistributionNode
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Project of the owning distribution panel; each read goes through _pnlDistribution, so it
    ''' follows the parent's current project.
    ''' </summary>
    Private ReadOnly Property ActiveProject As ElectricalProject
        Get
            Return _pnlDistribution.Project
        End Get
    End Property

    ''' <summary>
    ''' Electrical settings of the current project; the toggle buttons read their first state from
    ''' here and write it back here.
    ''' </summary>
    Private ReadOnly Property ES As Settings
        Get
            Return ActiveProject.ElectricalSettings
        End Get
    End Property


    ''' <summary>
    ''' Panel currently picked in the parent; UpdateControls and DrawingFileName depend on it.
    ''' </summary>
    Private ReadOnly Property ActivePinakas As Pinakas
        Get
            Return _pnlDistribution.ActivePinakas
        End Get
    End Property


#Region "Toolset"

    Private WithEvents _toolSet As Toolset

    ''' <summary>
    ''' Builds the ribbon once, on first access, and returns the same instance after that. It needs
    ''' _Controls and the project settings, which is why the constructor creates _Controls before it
    ''' calls EnableDisableTools.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.Toolset
        Get
            If _toolSet Is Nothing Then
                _toolSet = New Toolset
                _toolSet.Ribbon.AddTabs(
                  {
                      New RibbonTab("TabElectricalDistribution", "", "", True)
                  }
                )

                Dim SinglelineOptions = New RibbonGroup("SinglelineOptions", _Controls.GetString("Singleline"))
                ' Each display toggle starts from the project's matching visibility setting, so
                ' the ribbon shows what the drawing will show.
                SinglelineOptions.AddTool(New StateButton("ToggleShowCableLength", "L", "", "Common\blueprints.png", "Common\blueprints.png", Tool.ToolSize.SmallMedium, "", Nothing, ES.CableLengthVisible))
                SinglelineOptions.AddTool(New StateButton("ToggleShowDUCable", "ΔUcable", "", "Common\blueprints.png", "Common\blueprints.png", Tool.ToolSize.SmallMedium, "", Nothing, ES.CableDUVisible))
                SinglelineOptions.AddTool(New StateButton("ToggleShowDUTotal", "ΔUtotal", "", "Common\blueprints.png", "Common\blueprints.png", Tool.ToolSize.SmallMedium, "", Nothing, ES.LoadDUtotalVisible))
                SinglelineOptions.AddTool(New StateButton("ToggleShowIb", "Ib", "", "Common\blueprints.png", "Common\blueprints.png", Tool.ToolSize.SmallMedium, "", Nothing, ES.IbVisible))
                SinglelineOptions.AddTool(New StateButton("ToggleShowIz", "Iz", "", "Common\blueprints.png", "Common\blueprints.png", Tool.ToolSize.SmallMedium, "", Nothing, ES.IzVisible))
                SinglelineOptions.AddTool(New StateButton("ToggleShowIr", "Ir", "", "Common\blueprints.png", "Common\blueprints.png", Tool.ToolSize.SmallMedium, "", Nothing, ES.IrVisible))
                SinglelineOptions.AddTool(New StateButton("ToggleShowP", "P", "", "Common\blueprints.png", "Common\blueprints.png", Tool.ToolSize.SmallMedium, "", Nothing, ES.LoadPowerVisible))
                SinglelineOptions.AddTool(New StateButton("ToggleShowCosf", SimpleLocalization.L("cosf", "συνφ"), "", "Common\blueprints.png", "Common\blueprints.png", Tool.ToolSize.SmallMedium, "", Nothing, ES.LoadcosfVisible))
                SinglelineOptions.AddTool(New StateButton("ToggleShowIcon", "Block", "", "Common\blueprints.png", "Common\blueprints.png", Tool.ToolSize.SmallMedium, "", Nothing, ES.LoadBlockVisible))
                ' Starts checked to match the split-in-forms mode the sketcher is created with on
                ' Load; this keeps the tool and the sketcher in step.
                SinglelineOptions.AddTool(New StateButton("UseA3Forms", _Controls.GetString("ToolUseA3Forms"), _Controls.GetString("ToolTipUseA3Forms"), "Common\blueprints.png", "Common\blueprints.png", Tool.ToolSize.SmallMedium, "", Nothing, True))

                ' The Previous, label and Next tools share the SinglelineNavigation key;
                ' EnableDisableTools shows them only in split mode.
                SinglelineOptions.AddTool(New Toolsets.Button("PreviousPage", _Controls.GetString("ToolPreviousPage"), _Controls.GetString("ToolTipPreviousPage"), "Common\arrow_state_blue_left.png", "Common\arrow_left_24.png", Tool.ToolSize.Medium, "SinglelineNavigation", True, True))
                ' Placeholder caption; EnableDisableTools replaces it with the current page and
                ' page count.
                SinglelineOptions.AddTool(New Toolsets.Label("PageIndex", "1/1", Nothing, "", Tool.ToolSize.Medium, "SinglelineNavigation"))
                SinglelineOptions.AddTool(New Toolsets.Button("NextPage", _Controls.GetString("ToolNextPage"), _Controls.GetString("ToolTipNextPage"), "Common\arrow_state_blue_right.png", "Common\arrow_right_24.png", Tool.ToolSize.Medium, "SinglelineNavigation", True, True))

                SinglelineOptions.AddTool(New StateButton("AddPinakasDescription", _Controls.GetString("AddPinakasDescription"), _Controls.GetString("ToolTipAddPinakasDescription"), "", "", Tool.ToolSize.SmallMedium, "", Nothing, False))
                Dim AddLegendButton As New StateButton("AddSinglineSymbolsLegend", _Controls.GetString("ToolAddLegend"), _Controls.GetString("ToolTipAddLegend"), "Common\document_inspector.png", "Common\document_inspector32.png", Tool.ToolSize.Medium, "", Nothing, False)
                SinglelineOptions.AddTool(AddLegendButton)
                ' The legend toggle is created but stays hidden, so users cannot reach it from the
                ' ribbon.
                AddLegendButton.Visible = False

                _toolSet.Ribbon.Tab("TabElectricalDistribution").AddGroups(
                  {
                    SinglelineOptions,
                      RibbonGroups.GetVDZoomGroup(Application.Current.Language)
                  })
            End If

            Return _toolSet
        End Get
    End Property

    Private XPropertyGrid As WindowsForms.XPropertyGrid

    ''' <summary>
    ''' Handles tool state changes. Keys are compared in lower case. Each display toggle writes the
    ''' project setting and raises DataChanged so the project is marked changed. Most also save the
    ''' choice to the application settings before the page is redrawn.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        Select Case ToolKey.ToLowerInvariant
            Case "pagegallery"
                With CType(e, GaleryToolChangedEventArgs)
                    ' The gallery item is used directly as the page number.
                    _ActivePage = CType(.SelectedItem, Integer)
                    UpdateDrawing()
                End With
            Case "ToggleShowCableLength".ToLowerInvariant
                ES.CableLengthVisible = (CType(e, StateButtonChangedEventArgs)).Checked
                RaiseEvent DataChanged(Nothing, Me)
                ElectricalAppSettings.Instance.CableLengthVisibleToSinglelineDiagram = CType(e, StateButtonChangedEventArgs).Checked
                ElectricalAppSettings.Instance.Save()
                UpdateDrawing()
            Case "ToggleShowDUCable".ToLowerInvariant
                ES.CableDUVisible = (CType(e, StateButtonChangedEventArgs)).Checked
                RaiseEvent DataChanged(Nothing, Me)
                ElectricalAppSettings.Instance.DUCableVisibleToSinglelineDiagram = CType(e, StateButtonChangedEventArgs).Checked
                ElectricalAppSettings.Instance.Save()
                UpdateDrawing()
            Case "ToggleShowIb".ToLowerInvariant
                ES.IbVisible = (CType(e, StateButtonChangedEventArgs)).Checked
                RaiseEvent DataChanged(Nothing, Me)
                ElectricalAppSettings.Instance.IbVisibleToSinglelineDiagram = CType(e, StateButtonChangedEventArgs).Checked
                ElectricalAppSettings.Instance.Save()
                UpdateDrawing()
            Case "ToggleShowIz".ToLowerInvariant
                ' Iz and Ir change only the project setting; they do not write to the application
                ' settings.
                ES.IzVisible = (CType(e, StateButtonChangedEventArgs)).Checked
                RaiseEvent DataChanged(Nothing, Me)
                UpdateDrawing()
            Case "ToggleShowIr".ToLowerInvariant
                ES.IrVisible = (CType(e, StateButtonChangedEventArgs)).Checked
                RaiseEvent DataChanged(Nothing, Me)
                UpdateDrawing()
            Case "ToggleShowP".ToLowerInvariant
                ES.LoadPowerVisible = (CType(e, StateButtonChangedEventArgs)).Checked
                RaiseEvent DataChanged(Nothing, Me)
                ElectricalAppSettings.Instance.PVisibleToSinglelineDiagram = CType(e, StateButtonChangedEventArgs).Checked
                ElectricalAppSettings.Instance.Save()
                UpdateDrawing()
            Case "ToggleShowCosf".ToLowerInvariant
                ES.LoadcosfVisible = (CType(e, StateButtonChangedEventArgs)).Checked
                RaiseEvent DataChanged(Nothing, Me)
                ElectricalAppSettings.Instance.CosfVisibleToSinglelineDiagram = CType(e, StateButtonChangedEventArgs).Checked
                ElectricalAppSettings.Instance.Save()
                UpdateDrawing()
            Case "ToggleShowDUTotal".ToLowerInvariant
                ES.LoadDUtotalVisible = (CType(e, StateButtonChangedEventArgs)).Checked
                RaiseEvent DataChanged(Nothing, Me)
                ElectricalAppSettings.Instance.DuTotalVisibleToSinglelineDiagram = CType(e, StateButtonChangedEventArgs).Checked
                ElectricalAppSettings.Instance.Save()
                UpdateDrawing()
            Case "ToggleShowIcon".ToLowerInvariant
                ES.LoadBlockVisible = (CType(e, StateButtonChangedEventArgs)).Checked
                RaiseEvent DataChanged(Nothing, Me)
                ElectricalAppSettings.Instance.IconVisibleToSinglelineDiagram = CType(e, StateButtonChangedEventArgs).Checked
                ElectricalAppSettings.Instance.Save()
                UpdateDrawing()
            Case "usea3forms"
                ' Checked splits the diagram into forms; unchecked puts it on one sheet.
                ' UpdateControls follows because the page count changes and the view goes back to
                ' page 1.
                If (CType(e, StateButtonChangedEventArgs)).Checked Then
                    _ecoSingle.FormatMode = Sketches.Singleline.FormatModes.SplitInForms
                Else
                    _ecoSingle.FormatMode = Sketches.Singleline.FormatModes.SingleSheet
                End If
                UpdateControls()
            Case "addpinakasdescription"
                ' Panel description and legend are drawing options only: they redraw without
                ' raising DataChanged or saving settings.
                _ecoSingle.AddPanelInfo = CType(e, StateButtonChangedEventArgs).Checked
                UpdateDrawing()
            Case "addsinglinesymbolslegend"
                _ecoSingle.AddLegend = (CType(e, StateButtonChangedEventArgs)).Checked
                UpdateDrawing()
        End Select
    End Sub

    ''' <summary>
    ''' Syncs tools with the page state. With page 1 of 3, Previous is disabled, the label reads 1/3
    ''' and Next is enabled. Before the first pagination the label reads 0/0 and both buttons are
    ''' disabled. Navigation shows only in split mode and the description toggle only in
    ''' single-sheet mode. The host is then told to refresh the ribbon.
    ''' </summary>
    Private Sub EnableDisableTools()
        _pnlDistribution.EnableDisableTools()
        ToolSet.GetTool("PreviousPage").Enabled = _ActivePage > 1
        DirectCast(ToolSet.GetTool("PageIndex"), Toolsets.Label).Caption = $"{_ActivePage}/{_PageCount}"
        ToolSet.GetTool("NextPage").Enabled = _ActivePage < _PageCount
        Dim UseA3Forms = ToolSet.StateTool("UseA3Forms").Checked
        ToolSet.GetTool("PreviousPage").Visible = UseA3Forms
        ToolSet.GetTool("PageIndex").Visible = UseA3Forms
        ToolSet.GetTool("NextPage").Visible = UseA3Forms
        ToolSet.GetTool("AddPinakasDescription").Visible = Not UseA3Forms
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Sketcher that paginates and draws the panel; it is created on Load, so drawing calls made
    ''' earlier would find it Nothing.
    ''' </summary>
    Private _ecoSingle As Singleline

    ''' <summary>
    ''' The order matters: the parent must be stored and _Controls created before EnableDisableTools
    ''' builds the toolset, which reads both.
    ''' </summary>
    Public Sub New(parentControl As pnlDistribution)
        InitializeComponent()
        _pnlDistribution = parentControl

        _Controls = New XControlList(Me, $"Electrical\{Name}", False)
        _Controls.Localize(Application.Current.Language)
        Fonts.SetFont(Me, True)

        ' Property grid for the panel's properties, filling the second pane of the properties
        ' splitter.
        XPropertyGrid = New WindowsForms.XPropertyGrid(Application.Current.Language, Nothing, False, True)
        SplitProperties.Panel2.Controls.Add(XPropertyGrid.Control)
        XPropertyGrid.Control.Dock = DockStyle.Fill

        'Initialize Properties PropertyGrid Initialization
        InitializePinakasProperties()
        ' The second pane of the main splitter starts collapsed.
        SplitMain.Panel2Collapsed = True
        EnableDisableTools()

        vdInit.SetGlobalProperties(VD)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Applies a fixed set of layout options to the framed drawing control, each as a style value
    ''' with an on or off flag.
    ''' </summary>
    Private Sub InitiateVDraw()
        VD.SetLayoutStyle(CType(1, vdControls.vdFramedControl.LayoutStyle), False)
        VD.SetLayoutStyle(CType(5, vdControls.vdFramedControl.LayoutStyle), True)
        VD.SetLayoutStyle(CType(6, vdControls.vdFramedControl.LayoutStyle), True)
        VD.SetLayoutStyle(CType(2, vdControls.vdFramedControl.LayoutStyle), False)
        VD.SetLayoutStyle(CType(4, vdControls.vdFramedControl.LayoutStyle), False)
        VD.SetLayoutStyle(CType(7, vdControls.vdFramedControl.LayoutStyle), True)
        VD.SetLayoutStyle(CType(3, vdControls.vdFramedControl.LayoutStyle), False)
    End Sub

    ''' <summary>
    ''' Limits the property grid to the listed panel properties, including nested paths such as
    ''' IncomerCircuit.Load.Phases. ParentNode is edited with a combo box.
    ''' </summary>
    Private Sub InitializePinakasProperties()
        XPropertyGrid.Initialize({"Name", "ParentNode", "SecondSource", "IncomerCircuit", "SecondIncomerCircuit", "NodeVoltageType", "ShortName", "Type", "IP", "Comments", "PrintCommentsFlag", "DWGName", "PanelDate", "Voltage", "IncomerCircuit.Load.Phases", "Frequency", "IkModeIndex", "IkUser", "Ik", "FuseCalcModeIndex", "PhaseShareManuallyFlag", "PhaseRPercent", "PhaseSPercent", "PhaseTPercent", "AbsorbedKW", "FinalAbsorbedKW", "CosF", "NoOfLightingLoads", "NoOfPowerLoads", "NoOfSubpanelLoads", "NoOfMotorLoads", "DiversityFactorLighting", "DiversityFactorPower", "DiversityFactorMotor", "DiversityFactorSubPanel", "InstalledKWLighting", "InstalledKWPower", "InstalledKWMotor", "InstalledKWSubpanel", "AbsorbedKWLighting", "AbsorbedKWPower", "AbsorbedKWMotor", "AbsorbedKWSubpanel", "SpareFactor", "A4PaperIndex", "InstallationDrawingFilename", "LayoutScaleIndex", "LayoutScaleFactorToFit", "LayoutScaleFactorFromUser", "LayoutInsertionPointX", "LayoutInsertionPointY", "LegendInsertionPointX", "LegendInsertionPointY", "LegendScalefactor", "SubpanelNoOfLightingLoads", "SubpanelNoOfPowerLoads", "SubpanelNoOfMotorLoads", "SubpanelDiversityFactorLighting", "SubpanelDiversityFactorPower", "SubpanelDiversityFactorMotor", "SubpanelInstalledKWLighting", "SubpanelInstalledKWPower", "SubpanelInstalledKWMotor", "SubpanelAbsobedKWLighting", "SubpanelAbsobedKWPower", "SubpanelAbsobedKWMotor"}, True, False)
        XPropertyGrid.Properties("ParentNode").EditorType = PropertiesGrid.EditorTypes.ComboBox
    End Sub

    Private ReadOnly Property VDDoc As vdDocument
        Get
            Return VD.BaseControl.ActiveDocument
        End Get
    End Property

    ''' <summary>
    ''' Cancels any running drawing command. Setting Capture on and then off leaves the action
    ''' control without mouse capture. Errors are ignored, so calling it with no document or no
    ''' command does nothing.
    ''' </summary>
    Public Sub EndVDAction() Implements IPanelWithVdraw.EndVDAction
        Try
            VD.BaseControl.ActiveDocument.CommandAction.Cancel()
            VD.BaseControl.ActiveDocument.ActionControl.Capture = True
            VD.BaseControl.ActiveDocument.ActionControl.Capture = False
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Shows the control and sets up the drawing frame before the sketcher is created on the
    ''' frame's document. The sketcher starts in split-in-forms mode, matching the UseA3Forms tool.
    ''' Controls are then bound to the project's electrical settings.
    ''' </summary>
    Private Sub pnlElectricalDistribution_Load() Handles Me.Load
        Show()
        InitiateVDraw()

        _ecoSingle = New Singleline(New Document(VD.BaseControl), ActiveProject.ElectricalSettings, Singleline.FormatModes.SplitInForms)

        _Controls.SetDatasource(ActiveProject.ElectricalSettings, "Settings")
    End Sub


    ''' <summary>
    ''' When the tree selection changes, the diagram is repaginated and redrawn for the new panel.
    ''' </summary>
    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs)
        UpdateControls()
        EnableDisableTools()
    End Sub

    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
    End Sub

End Class
End Namespace
