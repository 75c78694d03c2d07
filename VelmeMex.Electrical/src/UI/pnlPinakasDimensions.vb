' Lets the user view, draw, print and export the dimensions of the distribution board that is
' active in the parent pnlDistribution panel. XControlList binds the editing controls to that
' board. Each data change flows into _Controls_ControlChangedData, which refreshes the formula
' labels and picture, raises DataChanged, and has the parent redraw the dimension drawing. Host
' commands arrive through Action, which routes them to print or export, clipboard, undo/redo or
' VectorDraw tool handling. The parent panel given to the constructor holds the active board,
' project and drawing document, and most members return early when no board is active.
Imports VelmeMex.Architectural
Imports VelmeMex.Drawings.Printing
Imports VelmeMex.Data
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.Models
Imports VelmeMex.Undo
Imports VelmeMex.Tests
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Geometry

Namespace UI
''' <summary>
''' A vb.net user control
''' </summary>
Partial Public Class pnlPinakasDimensions
  Implements IDistributionControl
  Implements IDataChanger
  Implements IHasToolSet
  Implements ILocalizable
  Implements IRaisesGenericEvent
  Implements IReceivesActions

  '==========================================================
  ' ToolSet connection
  '==========================================================
  Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
  Public Event GetTool(ToolKey As String, ByRef Tool As Tool) Implements IHasToolSet.GetTool
  Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged
  Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
  Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
  Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
  ''' <summary>
  ''' Binds the form controls to the active board; its ControlChangedData event drives the
  ''' refresh-and-notify path below.
  ''' </summary>
  Private WithEvents _Controls As XControlList
  ''' <summary>
  ''' Created lazily by the ToolSet property, so it stays Nothing until the toolset is first
  ''' requested.
  ''' </summary>
  Private WithEvents _toolSet As Toolset

  Public Function CanCut() As Boolean Implements IDistributionControl.CanCut
    ' Cutting is allowed under exactly the same conditions as copying.
    Return CanCopy()
  End Function

  Public Function CanCopy() As Boolean Implements IDistributionControl.CanCopy
    ' Copying needs an active board or an active transformer in the parent panel.
    Return _pnlDistribution.ActivePinakas IsNot Nothing OrElse _pnlDistribution.ActiveTransformer IsNot Nothing
  End Function

  Public Function CanPaste() As Boolean Implements IDistributionControl.CanPaste
    Try
      ' A paste is offered when the clipboard holds "DistributionNodeData" and a board is active,
      ' or whenever a transformer is active, whatever the clipboard holds. Any exception while
      ' reading the clipboard reports False.
      Return (WindowsForms.Util.ClipboardContainsData("DistributionNodeData") AndAlso _pnlDistribution.ActivePinakas IsNot Nothing) OrElse _pnlDistribution.ActiveTransformer IsNot Nothing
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

  ''' <summary>
  ''' Calculation does no work of its own here; it only refreshes the bindings, the drawing and the
  ''' labels.
  ''' </summary>
  Public Sub Calculate() Implements IDistributionControl.Calculate
    If ActivePinakas Is Nothing Then Exit Sub
    UpdateControls()

  End Sub
  Public Overloads Sub UpdateControls() Implements IDistributionControl.UpdateControls
    If ActivePinakas Is Nothing Then Exit Sub
    ' Binding comes first, so the parent redraw and the unbound labels both read the values of the
    ' board just bound.
    _Controls.SetDatasource(ActivePinakas, "Pinakes")
    _pnlDistribution.UpdatePinakasDimensions(ActivePinakas)
    UpdateUnboundControl()
  End Sub
  '==========================================================
  ' Localization
  '==========================================================
  Public ReadOnly Property IsControlActive As Boolean Implements IDistributionControl.IsControlActive
    Get
      ' The control counts as active only while it is shown.
      Return Me.Visible
    End Get
  End Property
  ''' <summary>
  ''' Assigned once in the constructor; the active board, project and drawing document are all read
  ''' through it.
  ''' </summary>
  Private _pnlDistribution As pnlDistribution
  Public Sub Localize(Language As String) Implements ILocalizable.Localize
    _Controls.Localize(Language)
  End Sub
  Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
    Get
      ' The resource files are looked up by the control's Name.
      Return Localization.ResourceFiles.GetResxFiles(Name)
    End Get
  End Property

  Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
    ' Commands are matched in lower case; anything not listed is passed on as a VectorDraw tool
    ' action on the parent's document. The function returns True for every command.
    Select Case cmd.ToLowerInvariant()
      Case "distribution-print", "print", "preview", "distribution-pdf", "distribution-dwg"
        Return print(cmd)
      Case "distribution-todrawing"
        If _pnlDistribution.ActiveNode IsNot Nothing Then
          Dim o As Object = Nothing
          ' The host fills o through the ByRef argument of GenericEvent. Only a DrawingsFolder
          ' result leads to the current document being added under the active node's name.
          RaiseEvent GenericEvent(Me, "GetProjectDrawings", o)
          If o IsNot Nothing AndAlso TypeOf (o) Is Drawings.DrawingsFolder Then
            Dim VDD As New Dictionary(Of String, VectorDraw.Professional.vdObjects.vdDocument)
            VDD.Add(_pnlDistribution.ActiveNode.Name, _pnlDistribution.VdDocument)
            Architectural.UI.pnlDrawings.AddDocumentsToDrawings(VDD, CType(o, Drawings.DrawingsFolder))
          End If

        End If
      Case "cut", "copy"
        ' The "cut" flag is True only for "cut". A returned command is announced through
        ' DataChanged, and the drawing is then redrawn.
        Dim cmd1 As Command = _pnlDistribution.ClipBoardCopyNodeCmd(cmd.ToLowerInvariant() = "cut")
        If cmd1 IsNot Nothing Then
          RaiseEvent DataChanged(cmd1, Me)
          HandleUndoRedo("Afterdo", cmd1)
        End If
      Case "paste"
        Dim cmd1 As Command = _pnlDistribution.ClipBoardPasteNodeCmd()
        If cmd1 IsNot Nothing Then
          RaiseEvent DataChanged(cmd1, Me)
          HandleUndoRedo("AfterDo", cmd1)
        End If
      Case "afterundo", "afterredo"
        ' Undo and redo only trigger a redraw of the active board's dimensions.
        HandleUndoRedo(cmd, arg)
      Case Else 'not a vdProperty
        Applications.WindowsForms.ToolsHandler.VDrawToolAction(cmd, _pnlDistribution.VdDocument, Nothing)
    End Select
    Return True
  End Function

  ''' <summary>
  ''' Keystrokes are accepted but ignored.
  ''' </summary>
  Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
  End Sub
  Private Function print(cmd As String) As Boolean

    ' Nothing happens unless the active board has dimensions, and True is returned either way.
    If ActivePinakas IsNot Nothing AndAlso ActivePinakas.HasDimensions Then
      Dim pdf1 As Boolean = False
      Select Case cmd.ToLowerInvariant()
        Case "distribution-pdf", "distribution-dwg"
          pdf1 = True
        Case Else
      End Select
      ' Removes the first insert of the block named "legendblock" (compared case-insensitively)
      ' from the active layout. The preview receives its legend block separately from the
      ' sketcher.
      For Each f As VectorDraw.Professional.vdPrimaries.vdFigure In _pnlDistribution.VdDocument.ActiveLayOut.Entities
        Dim ins As VectorDraw.Professional.vdFigures.vdInsert = TryCast(f, VectorDraw.Professional.vdFigures.vdInsert)
        If ins IsNot Nothing AndAlso ins.Block.Name.ToLowerInvariant = "legendblock" Then
          _pnlDistribution.VdDocument.ActiveLayOut.Entities.RemoveItem(f)
          Exit For
        End If
      Next
      ' On first use the print settings are fitted to A4 in millimetres. The legend is placed 40
      ' mm from the right edge of A4 portrait at y = 50, and its final scale is 40 / 170, about
      ' 0.235.
      If ActivePinakas.Dimensions.PrintSettings.NeverSetBefore Then
        ActivePinakas.Dimensions.PrintSettings = Drawings.Printing.Prepare.FitToA4(_pnlDistribution.VdDocument, False, DUnit.Milimeter)
        ActivePinakas.Dimensions.PrintSettings.LegendScale = ActivePinakas.Dimensions.PrintSettings.Scale
        Dim text_width As Double = 40
        ActivePinakas.Dimensions.PrintSettings.LegendPosition = New Geometry.Point(Paper.A4Portrait.Width_mm - text_width, 50, 0, -1, -1)
        ActivePinakas.Dimensions.PrintSettings.LegendScale = text_width / 170
      End If

      ' The preview gets the legend block and form attributes built by the sketcher for this board
      ' and project; pdf1 is True only for the PDF and DWG commands.
      Dim pfm As New Applications.WindowsForms.Printing.frmPrintPreview(_pnlDistribution.VdDocument,
                                                                        ActivePinakas.Dimensions.PrintSettings,
                                                                       DUnit.Milimeter, _Sketcher.GetLegendBlock(ActivePinakas), _Sketcher.GetFormAttributes(ActivePinakas, _pnlDistribution.Project), True, True, Nothing, pdf1, True, True, False, "", True, "OK")
      Dim res As Applications.WindowsForms.Printing.frmPrintPreview.Result = pfm.Showdialog()
      Select Case res
        Case Applications.WindowsForms.Printing.frmPrintPreview.Result.OKPrint
          If res = Applications.WindowsForms.Printing.frmPrintPreview.Result.OKPrint Then
            ' The settings chosen in the dialog are stored on the board, and DataChanged is raised
            ' with no command.
            ActivePinakas.Dimensions.PrintSettings = VelmeMex.Reflection.CopyUtil.GetCopy(pfm.PrintSettings)
            RaiseEvent DataChanged(Nothing, Me)
            Select Case cmd.ToLowerInvariant
              Case "distribution-pdf", "distribution-dwg"

                ' The output name comes from DrawingFileName and the filter list from the command.
                Dim fname As String = DrawingFileName
                ' The DWG command offers several DWG and DXF formats; the PDF command offers PDF
                ' only.
                Dim FilterString As String = If(cmd.ToLowerInvariant() = "distribution-dwg", "DWG 2013 (*.dwg)|*.dwg|DWG 2010 (*.dwg)|*.dwg|DWG 2007 (*.dwg)|*.dwg|DWG 2004 (*.dwg)|*.dwg|DWG 2000 (*.dwg)|*.dwg|DWG 12 (*.dwg)|*.dwg|DXF 2013 (*.dxf)|*.dxf|DXF 2010 (*.dxf)|*.dxf|DXF 2004 (*.dxf)|*.dxf|DXF 2000 (*.dxf)|*.dxf|DXF 12 (*.dxf)|*.dxf", "PDF Files (*.pdf)|*.pdf")

                ' Grips are hidden before saving so that they do not appear in the output.
                pfm.GripsVisible(False)

                Select Case vdUtil.Documents.SaveDocumentWithDialog(pfm.FullDocument, fname, ActiveProject.PriorityExportFolder,
                                                                              FilterString, ActiveProject.ReportSettings.DrawingsDefaultFileType, "")
                  Case DialogResult.OK

                    ' Explorer is opened on the file name after a successful save.
                    Process.Start("explorer.exe", fname)
                  Case Else

                End Select
              Case Else
                ' Plain print, print and preview commands pick a printer here. Orientation comes
                ' from the stored print settings, and the layout extents are printed.
                Dim pD As New PrintDialog

                If pD.ShowDialog() = DialogResult.OK Then
                  Cursor = Cursors.WaitCursor
                  ' Lets the wait cursor show before the blocking print starts.
                  Application.DoEvents()
                  pfm.GripsVisible(False)

                  pfm.FullDocument.ActiveLayOut.Printer.LandScape = ActivePinakas.Dimensions.PrintSettings.LandScape
                  pfm.FullDocument.ActiveLayOut.Printer.PrinterName = pD.PrinterSettings.PrinterName
                  pfm.FullDocument.ActiveLayOut.Printer.PrintExtents()
                  pfm.FullDocument.ActiveLayOut.Printer.PrintOut()
                  Cursor = Cursors.Default
                End If

            End Select

          End If
        ' PrintAll takes no action here; its tool is also hidden in EnableDisableTools.
        Case Applications.WindowsForms.Printing.frmPrintPreview.Result.PrintAll
        ' Keeps the dialog's settings without printing.
        Case Applications.WindowsForms.Printing.frmPrintPreview.Result.SaveSettingsDontPrint
          ActivePinakas.Dimensions.PrintSettings = VelmeMex.Reflection.CopyUtil.GetCopy(pfm.PrintSettings)
          RaiseEvent DataChanged(Nothing, Me)

      End Select

      ' The layout may have lost its legend insert above, so the bindings, the drawing and the
      ' labels are rebuilt.
      UpdateControls()
    End If
    Return True
  End Function
  Sub UpdateMyToolset(ToolKey As String, e As VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateMyToolset
    ' Any tool state change simply asks the host to redisplay this toolset.
    RaiseEvent UpdateVisualisedToolset(ToolSet, False)
  End Sub

  Public ReadOnly Property DrawingFileName As String
    Get
      ' For example, project code "P1" and board short name "A" give "P1_A_dimensional-drawing"
      ' before bad file-name characters are removed.
      Return FileSystem.RemoveBadCharactersFromFileName(String.Format("{0}_{1}_dimensional-drawing", ActiveProject.Code, ActivePinakas.ShortName))
    End Get
  End Property

  Private ReadOnly Property ActiveProject As ElectricalProject
    Get
      Return _pnlDistribution.Project
    End Get
  End Property
  Private ReadOnly Property ActivePinakas As Pinakas
    Get
      Return _pnlDistribution.ActivePinakas
    End Get
  End Property
  Sub New(parentControl As pnlDistribution)
    ' Layout widths are set before the designer components are created.
    ControlAreaWidth = 330
    VectorDrawingAreaWidth = 200

    ' This call is required by the designer.
    InitializeComponent()
    _pnlDistribution = parentControl
    _Controls = New XControlList(Me, String.Format("electrical\{0}", Name), False)
    _Controls.Localize(Applications.Application.Current.Language)
    Fonts.SetFont(Me, True)
    FillComboBoxes()
    ' Turns off selection preview on the parent's shared drawing document.
    parentControl.VdDocument.GlobalRenderProperties.SelectionPreview =
      VectorDraw.Render.vdRenderGlobalProperties.SelectionPreviewFlags.None

    ' Needs _pnlDistribution, so it must come after the assignment above; it draws on the same
    ' document the parent shows.
    _Sketcher = New Sketches.PinakasDimensioner(_pnlDistribution.VdDocument)

    SetIcons()
    ' Reads ToolSet, which builds the toolset at this point.
    EnableDisableTools()

  End Sub
  Private _Sketcher As Sketches.PinakasDimensioner

  Public ReadOnly Property HelpTopic As String = "dimensioning" Implements IDistributionControl.HelpTopic
  Public Property ControlAreaWidth As Integer Implements IDistributionControl.ControlAreaWidth
  Public Property VectorDrawingAreaWidth As Integer Implements IDistributionControl.VectorDrawingAreaWidth
  Public Property PicturesAreaWidth As Integer Implements IDistributionControl.PicturesAreaWidth
  Public ReadOnly Property HasControlsArea As Boolean = True Implements IDistributionControl.HasControlsArea
  Public ReadOnly Property HasVectorDrawingArea As Boolean = True Implements IDistributionControl.HasVectorDrawingArea
  Public ReadOnly Property HasPicturesArea As Boolean = False Implements IDistributionControl.HasPicturesArea

  Private Sub EnableDisableTools()
    _pnlDistribution.EnableDisableTools()
    ' Hides the PrintAll tool when the toolset contains it.
    Dim t As Tool = ToolSet.GetTool("Distribution-PrintAll")
    If t IsNot Nothing Then t.Visible = False


  End Sub

  Private Function _Text(key1 As String, ParamArray param() As String) As String
    ' Falls back to "<key> not found" while _Controls is Nothing. FillComboBoxes runs after
    ' _Controls is created, so its item texts are localized.
    Return If(_Controls IsNot Nothing, _Controls.GetMergedString(key1, param), String.Format("{0} not found", key1))

  End Function

  Private Sub SetIcons()
    cmnuZoomExtends.Image = Imaging.Utils.GetImage("Common\zoom-extends-32.png")
    cmnuZoomWindow.Image = Imaging.Utils.GetImage("Common\zoom-window-32.png")
    cmnuZoomIn.Image = Imaging.Utils.GetImage("Common\zoom-in-32.png")

    cmnuZoomOut.Image = Imaging.Utils.GetImage("Common\zoom-out-32.png")
    cmnuZoomPrevious.Image = Imaging.Utils.GetImage("Common\zoom-previous-32.png")
    cmnuPan.Image = Imaging.Utils.GetImage("Drawings\pan32.png")

  End Sub

  Private Sub pnlPinakasDimensions_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
    If Visible Then
      ' Each time the control is shown, it sets the mini view's tab text from its own localized
      ' strings.
      _pnlDistribution.miniVD.TabText = _Controls.GetString("MiniVDTabText")
    End If
  End Sub

  ''' <summary>
  ''' The order matters: the labels are refreshed first, then listeners are notified, then the
  ''' parent redraws the dimensions.
  ''' </summary>
  Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData
    UpdateUnboundControl()
    RaiseEvent DataChanged(cmd, sender)
    HandleUndoRedo("AfterDo", cmd)
  End Sub
  Public Sub UpdateUnboundControl()
    If ActivePinakas Is Nothing Then Exit Sub


    Dim h1, h2, w1, w2, columns, rows As Integer
    ' A board without dimensions hides both voltage panels and shows no formulas.
    If Not ActivePinakas.HasDimensions Then
      pnlLowVoltage.Visible = False
      pnlMediumVoltage.Visible = False
      Exit Sub
    End If

    ' Low, power and extra-low voltage boards use the low-voltage panel. Any other type shows the
    ' medium-voltage panel and stops here, so no formulas are written for it.
    Select Case ActivePinakas.NodeVoltageType
      Case NodeTypeID.LowVoltage, NodeTypeID.Powervoltage, NodeTypeID.ExtraLowVoltage
        pnlLowVoltage.Visible = True
        pnlMediumVoltage.Visible = False
      Case Else
        pnlLowVoltage.Visible = False
        pnlMediumVoltage.Visible = True
        Exit Sub
    End Select


    ' Both row-based constructions show the wall-mount group; any other construction shows the
    ' floor-mount group.
    Select Case ActivePinakas.Dimensions.Construction
      Case PinakesDimensionsConstructionIndex.DistributionBoardsWithRows, PinakesDimensionsConstructionIndex.DistributionBoardsWithRowsAndEmptySpace
        GroupFloorMountCabinet.Visible = False
        GroupWallMountCabinet.Visible = True
      Case Else
        GroupFloorMountCabinet.Visible = True
        GroupWallMountCabinet.Visible = False
    End Select


    h1 = ActivePinakas.Dimensions.H1
    h2 = ActivePinakas.Dimensions.H2
    w1 = ActivePinakas.Dimensions.W1
    w2 = ActivePinakas.Dimensions.W2
    columns = ActivePinakas.Dimensions.Columns
    rows = ActivePinakas.Dimensions.Rows

    ' Example: 2 columns × 4 rows × 12 modules per row shows "…2×4×12=" followed by the model's
    ' MWTotal.
    Label_MW_TOTAL.Text = String.Format("{0}{1}×{2}×{3}={4}",
                                        _Controls.GetString("strRequiredQuantity"),
                                            columns, rows, ActivePinakas.Dimensions.MWPerRow,
                                            ActivePinakas.Dimensions.MWTotal)
    ' The label only displays the terms and the model's Width, with each module shown as 17.5 mm.
    ' For 2 columns of 12 modules with W1 = W2 = 50, it reads "W = 2×12×17.5 + 50 + 50 = …".
    LabelCalcWidth.Text = String.Format("W = {0}×{1}×17.5 + {2} + {3} = {4}  mm", columns,
                        ActivePinakas.Dimensions.MWPerRow, w1, w2, ActivePinakas.Dimensions.Width)

    If ActivePinakas.Dimensions.Construction = PinakesDimensionsConstructionIndex.DistributionBoardsWithRowsAndEmptySpace Then
      ' The empty-space variant adds a term of 2.5 row distances to the height formula.
      LabelCalcHeight.Text = String.Format("H = {0} + 2.5×{1} + ({2} - 1)×{3} + {4} = {5}  mm", h1, ActivePinakas.Dimensions.RowsDistance,
      rows, ActivePinakas.Dimensions.RowsDistance, h2, ActivePinakas.Dimensions.Height)
    Else
      LabelCalcHeight.Text = String.Format("H = {0} + ({1} - 1)×{2} + {3} = {4}  mm", h1, rows, ActivePinakas.Dimensions.RowsDistance, h2, ActivePinakas.Dimensions.Height)

    End If
    If ActivePinakas.Dimensions.Construction = PinakesDimensionsConstructionIndex.DistributionBoardsWithRowsAndEmptySpace Then
      ' The image is chosen by row count. With empty space, 1 to 4 rows use their own image and
      ' more rows reuse the 5-row image. Without it, up to 5 rows use their own image and more
      ' rows reuse the 6-row image; for example, 3 rows without space load "panelboard_3rows.png".
      If rows <= 4 Then
        PictureCableImage.Image = Imaging.Utils.GetImage(String.Format("Electrical\panelboard_{0}rows_plus_space.png", rows))
      ElseIf rows > 4 Then
        PictureCableImage.Image = Imaging.Utils.GetImage("Electrical\panelboard_5rows_plus_space.png")
      End If
    Else
      If rows <= 5 Then
        PictureCableImage.Image = Imaging.Utils.GetImage(String.Format("Electrical\panelboard_{0}rows.png", rows))
      ElseIf rows > 5 Then
        PictureCableImage.Image = Imaging.Utils.GetImage("Electrical\panelboard_6rows.png")
      End If
    End If

  End Sub

  Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
    Get
      ' Built once: a single electrical distribution tab holding the VectorDraw zoom group in the
      ' current language.
      If _toolSet Is Nothing Then
        _toolSet = New Toolset
        _toolSet.Ribbon.AddTabs(
        New RibbonTab("TabElectricalDistribution", "", "", True))
        _toolSet.Ribbon.Tab("TabElectricalDistribution").AddGroups(RibbonGroups.GetVDZoomGroup(Applications.Application.Current.Language))

      End If

      Return _toolSet

    End Get

  End Property


  Private Sub FillComboBoxes()
    ' Each item pairs a localized caption with the enum value that the bound control stores.
    CbCabinetType.Items.Clear()
    CbCabinetType.Items.Add(New XComboItem(_Text("RadioWallMount"), PinakesDimensionsConstructionIndex.DistributionBoardsWithRows))
    CbCabinetType.Items.Add(New XComboItem(_Text("RadioWallMountEmptySpace"), PinakesDimensionsConstructionIndex.DistributionBoardsWithRowsAndEmptySpace))
    CbCabinetType.Items.Add(New XComboItem(_Text("RadioFloorMount"), PinakesDimensionsConstructionIndex.FloorMountedCabinet))
    CbRowClearance.Items.Clear()
    CbRowClearance.Items.Add(New XComboItem("125", PinakesDimensionsRowsDistance.mm125))
    CbRowClearance.Items.Add(New XComboItem("150", PinakesDimensionsRowsDistance.mm150))

    CbMaterialsDirection.Items.Clear()
    CbMaterialsDirection.Items.Add(New XComboItem(_Text("OptDownWards"), PinakesDimensionsDrawMaterialDirection.Downwards))
    CbMaterialsDirection.Items.Add(New XComboItem(_Text("OptUpWards"), PinakesDimensionsDrawMaterialDirection.Upwards))

  End Sub
  ''' <summary>
  ''' The cmd and arg values are not used; every call only redraws the active board's dimensions.
  ''' </summary>
  Private Sub HandleUndoRedo(cmd As String, arg As Object)
    If ActivePinakas Is Nothing Then Exit Sub
    _pnlDistribution.UpdatePinakasDimensions(ActivePinakas)
  End Sub


  Private Sub cmnuZoom_Click(sender As Object, e As EventArgs) Handles cmnuZoomExtends.Click, cmnuZoomIn.Click, cmnuZoomOut.Click, cmnuZoomWindow.Click, cmnuPan.Click, cmnuZoomPrevious.Click
    ' The menu item name without "cmnu" becomes the tool command; for example, cmnuZoomIn sends
    ' "ZoomIn".
    Dim cmd As String = CType(sender, ToolStripMenuItem).Name.Replace("cmnu", "")
    Applications.WindowsForms.ToolsHandler.VDrawToolAction(cmd, _pnlDistribution.VdDocument, Nothing)
  End Sub


End Class
End Namespace
