' Shows a riser diagram for the parent distribution panel's active node (its ActivePinakas) and
' draws it into the parent's VectorDraw document through a RiserWithStack sketcher. Settings
' controls are bound to the project's ElectricalRiserSettings. Each edit they report is raised as
' DataChanged, then the diagram is redrawn and the custom-size group is shown or hidden. Host
' commands arrive through Action: print, PDF or DWG export, send to drawings, clipboard, undo/redo
' and zoom, mostly handed to the parent panel or the tools handler. The parent must be given at
' construction, and the sketcher used by UpdateDrawing is created only in the Load handler.
Imports System.IO

Imports VelmeMex.WindowsForms

Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Drawings

Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Undo
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Drawings.UI
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.FileSystem

Namespace UI
Public Class pnlRiser
  Implements IDistributionControl
  Implements IDataChanger
  Implements IHasToolSet
  Implements IReceivesActions
  Implements VelmeMex.WindowsForms.ILocalizable
  Implements IRaisesGenericEvent

  ''' <summary>
  ''' Parent panel that supplies the vector document, the project and the active node; set once in
  ''' the constructor.
  ''' </summary>
  Private _pnlDistribution As pnlDistribution

  ''' <summary>
  ''' Binds this panel's controls, loads their localized texts and reports edits through
  ''' ControlChangedData; the default property also reads its strings.
  ''' </summary>
  Private WithEvents _Controls As XControlList
  ''' <summary>
  ''' Built on first read of the ToolSet property and reused afterwards.
  ''' </summary>
  Private WithEvents _toolSet As Toolset
  ''' <summary>
  ''' Draws riser diagrams into a Document that wraps the parent's VdDocument.
  ''' </summary>
  Private _Sketcher As Sketches.RiserWithStack

#Region " User Control Positioning Properties "
  Public ReadOnly Property HelpTopic As String Implements IDistributionControl.HelpTopic
    Get
      Return _HelpTopic
    End Get
  End Property
  Private _HelpTopic As String = "riser"

  ''' <summary>
  ''' The constructor sets the control area to 330 and the drawing area to 200; the pictures width
  ''' keeps the Integer default of 0, and no pictures area is offered.
  ''' </summary>
  Public Property ControlAreaWidth As Integer Implements IDistributionControl.ControlAreaWidth
  Public Property VectorDrawingAreaWidth As Integer Implements IDistributionControl.VectorDrawingAreaWidth
  Public Property PicturesAreaWidth As Integer Implements IDistributionControl.PicturesAreaWidth

  Public ReadOnly Property HasControlsArea As Boolean Implements IDistributionControl.HasControlsArea
    Get
      Return _HasControlsArea
    End Get
  End Property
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

  ''' <summary>
  ''' The panel counts as active exactly while it is visible.
  ''' </summary>
  Public ReadOnly Property IsControlActive As Boolean Implements IDistributionControl.IsControlActive
    Get
      Return Me.Visible
    End Get
  End Property


#End Region

  Sub New(ParentControl As pnlDistribution)
    ' Αυτή η κλήση απαιτείται από το Windows Form Designer.
    InitializeComponent()
    ' Set before anything else, because EnableDisableTools and every project or node lookup go
    ' through the parent.
    _pnlDistribution = ParentControl
    ' The resource path is built from the panel's Name, so renaming the control changes which
    ' texts are loaded.
    _Controls = New XControlList(Me, $"electrical\{Me.Name}", False)
    _Controls.Localize(Applications.Application.Current.Language)

    Call Fonts.SetFont(Me, True)
    FillComboBoxes()
    SetIcons()
    EnableDisableTools()
    ControlAreaWidth = 330
    VectorDrawingAreaWidth = 200
  End Sub

  ''' <summary>
  ''' Labels give the sheet size in millimetres, long side first. The Custom label comes from the
  ''' default property, which needs _Controls, so this must run after it is created.
  ''' </summary>
  Private Sub FillComboBoxes()

    ComboFormSize.Items.Add(New XComboItem("A4 297 x 210", Global.VelmeMex.Drawings.Constants.PaperSize.A4))
    ComboFormSize.Items.Add(New XComboItem("A3 420 x 297", Global.VelmeMex.Drawings.Constants.PaperSize.A3))
    ComboFormSize.Items.Add(New XComboItem("A2 594 x 420", Global.VelmeMex.Drawings.Constants.PaperSize.A2))
    ComboFormSize.Items.Add(New XComboItem("A1 840 x 594", Global.VelmeMex.Drawings.Constants.PaperSize.A1))
    ComboFormSize.Items.Add(New XComboItem("A0 1188 x 840", Global.VelmeMex.Drawings.Constants.PaperSize.A0))
    ComboFormSize.Items.Add(New XComboItem(Me("Custom"), Global.VelmeMex.Drawings.Constants.PaperSize.Custom))

  End Sub

#Region " Control Events "
  ' User Control Events
  Private Sub pnlRiser_Load(sender As Object, e As EventArgs) Handles Me.Load
    ' The sketcher receives the project that is current when the panel loads.
    _Sketcher = New Sketches.RiserWithStack(New Document(_pnlDistribution.VdDocument), ActiveProject)

    ' When we hover over a device on the tree the device is selected.
    ' We do not want to render it since we will make changes to it.
    _pnlDistribution.VdDocument.GlobalRenderProperties.SelectionPreview = VectorDraw.Render.vdRenderGlobalProperties.SelectionPreviewFlags.NotRender

    ' Fits the whole drawing in view and forces a full redraw.
    _pnlDistribution.VdDocument.ZoomExtents()
    _pnlDistribution.VdDocument.Redraw(True)
  End Sub

  Private Sub pnlRiser_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

    If Me.Visible Then
      ' Refreshes the parent's mini-viewer tab caption each time this panel is shown.
      _pnlDistribution.miniVD.TabText = Me("MiniVDTabText")
    End If

  End Sub

  Private Sub SetIcons()

    cmnuZoomExtends.Image = Imaging.Utils.GetImage("Common\zoom-extends-32.png")
    cmnuZoomWindow.Image = Imaging.Utils.GetImage("Common\zoom-window-32.png")
    cmnuZoomIn.Image = Imaging.Utils.GetImage("Common\zoom-in-32.png")
    cmnuZoomOut.Image = Imaging.Utils.GetImage("Common\zoom-out-32.png")
    cmnuZoomPrevious.Image = Imaging.Utils.GetImage("Common\zoom-previous-32.png")
    cmnuPan.Image = Imaging.Utils.GetImage("Drawings\pan32.png")

  End Sub


#End Region

#Region " ILocalizable, IHasToolSet, IReceivesActions Implementation "
  ''' <summary>
  ''' Delegates to the control list, which relabels every bound control for the given language.
  ''' </summary>
  Public Sub Localize(Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
    _Controls.Localize(Language)
  End Sub

  Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
    Get

      ' Resource files are looked up by the panel's Name, matching the path used for _Controls.
      Return Localization.ResourceFiles.GetResxFiles(Me.Name)
    End Get
  End Property

#Region "IDistributionControl implementation"

  Public Function CanCut() As Boolean Implements IDistributionControl.CanCut
    ' Cut is allowed in exactly the cases where copy is.
    Return CanCopy()
  End Function

  Public Function CanCopy() As Boolean Implements IDistributionControl.CanCopy
    ' Copying needs either an active pinakas or an active transformer.
    Return _pnlDistribution.ActivePinakas IsNot Nothing OrElse _pnlDistribution.ActiveTransformer IsNot Nothing
  End Function

  Public Function CanPaste() As Boolean Implements IDistributionControl.CanPaste

    ' We can paste a cable only to a Pinakas
    Try
      ' Because of OrElse, an active transformer alone allows paste whatever the clipboard holds.
      ' The clipboard format is checked only for a pinakas, and any exception from reading the
      ' clipboard returns False.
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

  ''' <summary>
  ''' With no active pinakas there is nothing to recalculate, so the controls are left as they are.
  ''' </summary>
  Public Sub Calculate() Implements IDistributionControl.Calculate

    If ActiveNode Is Nothing Then Exit Sub

    UpdateControls()
  End Sub


#End Region

  ''' <summary>
  ''' Rebinds the settings each time, so controls follow the current project. It then redraws, zooms
  ''' to extents and refreshes the custom-size group.
  ''' </summary>
  Public Sub UpdateControls() Implements IDistributionControl.UpdateControls

    If _pnlDistribution.VdDocument Is Nothing Then Exit Sub
    _Controls.SetDatasource(ActiveProject.ElectricalRiserSettings, "Settings")
    UpdateDrawing()
    _pnlDistribution.VdDocument.ZoomExtents()
    _pnlDistribution.VdDocument.Redraw(True)
    UpdateUnboundControls()

  End Sub

  Public Sub UpdateUnboundControls()
    ' The custom width and height group appears only when the page size is Custom; for example,
    ' choosing A3 hides it.
    GroupCustomSize.Visible = ActiveProject.ElectricalRiserSettings.PageSize = Global.VelmeMex.Drawings.Constants.PaperSize.Custom
  End Sub

  Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
    Get
      ' Built once with a single ribbon tab that holds the VectorDraw zoom group in the current
      ' language.
      If _toolSet Is Nothing Then
        _toolSet = New Toolset

        _toolSet.Ribbon.AddTabs(New RibbonTab("TabElectricalDistribution", "", "", True))

        _toolSet.Ribbon.Tab("TabElectricalDistribution").AddGroups(RibbonGroups.GetVDZoomGroup(Applications.Application.Current.Language))

      End If
      Return _toolSet
    End Get
  End Property

  Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
    ' The tool key and its state are ignored; the whole toolset is raised for the host to repaint.
    RaiseEvent UpdateVisualisedToolset(ToolSet, False)
  End Sub

  Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
    ' Commands are lowercased, so matching ignores case. The function returns True for every
    ' command, handled or not.
    Select Case cmd.ToLowerInvariant
      Case "distribution-print", "print", "preview"
        _pnlDistribution.VdPrint()

      Case "distribution-pdf", "distribution-dwg"
        If ActiveNode Is Nothing Then Exit Select
        ' Export is skipped without an active node because the default file name needs its
        ' ShortName.
        Dim FileName As String = DrawingFileName
        ' The DWG command offers the list of DWG and DXF versions; the PDF command offers only
        ' PDF.
        Dim FileTypes = If(cmd.ToLowerInvariant = "distribution-dwg", "DWG 2013 (*.dwg)|*.dwg|DWG 2010 (*.dwg)|*.dwg|DWG 2007 (*.dwg)|*.dwg|DWG 2004 (*.dwg)|*.dwg|DWG 2000 (*.dwg)|*.dwg|DWG 12 (*.dwg)|*.dwg|DXF 2013 (*.dxf)|*.dxf|DXF 2010 (*.dxf)|*.dxf|DXF 2004 (*.dxf)|*.dxf|DXF 2000 (*.dxf)|*.dxf|DXF 12 (*.dxf)|*.dxf", "PDF Files (*.pdf)|*.pdf")
        Dim res = vdUtil.Documents.SaveDocumentWithDialog(_pnlDistribution.VdDocument, FileName, ActiveProject.PriorityExportFolder, FileTypes, ActiveProject.ReportSettings.DrawingsDefaultFileType, FileName)

        ' Explorer is started with FileName only when the save dialog is confirmed.
        If res = DialogResult.OK Then
          Process.Start("explorer.exe", FileName)
        End If

      Case "distribution-todrawing"
        ' Θα παραδώσουμε την εκτύπωση στο ντοκιμαντέρ.

        If _pnlDistribution.ActiveNode Is Nothing Then Exit Select

        ' A host handler of GenericEvent fills this through the ByRef argument. If it stays
        ' Nothing or is not a DrawingsFolder, nothing is sent.
        Dim pDrawings As Object = Nothing

        RaiseEvent GenericEvent(Me, "GetProjectDrawings", pDrawings)
        If pDrawings Is Nothing OrElse Not TypeOf pDrawings Is DrawingsFolder Then Exit Select

        Dim row As New Dictionary(Of String, vdDocument)
        ' A single entry: the node's name maps to the current riser document.
        row.Add(_pnlDistribution.ActiveNode.Name, _pnlDistribution.VdDocument)
        Call Architectural.UI.pnlDrawings.AddDocumentsToDrawings(row, CType(pDrawings, DrawingsFolder))

      Case "cut", "copy"
        Dim IsCut As Boolean = cmd.ToLowerInvariant = "cut"
        ' The parent builds the clipboard command; Nothing means there was nothing to copy or cut.
        Dim copyCmd As Command = _pnlDistribution.ClipBoardCopyNodeCmd(IsCut)
        If copyCmd IsNot Nothing Then
          ' The command is raised for the host to record before the diagram is redrawn.
          RaiseEvent DataChanged(copyCmd, Me)
          HandleUndoRedo("Afterdo", copyCmd)
        End If

      Case "paste"
        Dim pasteCmd As Command = _pnlDistribution.ClipBoardPasteNodeCmd()
        If pasteCmd IsNot Nothing Then
          RaiseEvent DataChanged(pasteCmd, Me)
          HandleUndoRedo("AfterDo", pasteCmd)
        End If

      Case "afterundo", "afterredo"

        ' After an undo or redo the diagram is rebuilt from the restored data.
        HandleUndoRedo(cmd, arg)

      Case Else
        ' Any other command is passed on as a VectorDraw tool acting on the parent's document.
        Applications.WindowsForms.ToolsHandler.VDrawToolAction(cmd, _pnlDistribution.VdDocument)
    End Select

    Return True
  End Function

  Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

  End Sub

  ''' <summary>
  ''' Default property, so Me("key", args) returns the localized, merged string. Before _Controls
  ''' exists it returns a "not found" text instead.
  ''' </summary>
  Default Friend ReadOnly Property _strings(p1 As String, ParamArray param() As String) As String

    Get
      If _Controls Is Nothing Then Return String.Format("{0} not found !!!", p1)
      Return _Controls.GetMergedString(p1, param)
    End Get
  End Property


#End Region

  ''' <summary> 
  ''' Return a file name comprised of the project code, the panel short name and the suffix _riserdiagram
  ''' </summary>
  ''' <returns>Ένα όνομα αρχείου χωρίς κατάλογο</returns>
  Public ReadOnly Property DrawingFileName As String
    Get
      ' Used only after the callers have checked ActiveNode. For example, project code P1 and
      ' short name DB gives "P1_DB_riserdiagram" before bad characters are removed.
      Return RemoveBadCharactersFromFileName($"{ActiveProject.Code}_{ActiveNode.ShortName}_riserdiagram")
    End Get
  End Property

  ''' <summary>
  ''' cmd and arg are not used; any call simply redraws while a node is active.
  ''' </summary>
  Private Sub HandleUndoRedo(cmd As String, arg As Object)

    If ActiveNode Is Nothing Then Exit Sub

    UpdateDrawing()

  End Sub

  Private ReadOnly Property ActiveProject As ElectricalProject
    Get
      Return _pnlDistribution.Project
    End Get
  End Property

  Private ReadOnly Property ActiveNode As DistributionNode
    Get
      ' The active node is the pinakas only, so a selected transformer alone yields no drawing and
      ' no export.
      Return _pnlDistribution.ActivePinakas
    End Get
  End Property


  Private Sub EnableDisableTools()
    _pnlDistribution.EnableDisableTools()
  End Sub

  Private Sub UpdateDrawing()

    ' A node without a parent is not drawn.
    If ActiveNode Is Nothing OrElse ActiveNode.ParentNode Is Nothing Then Exit Sub

    Me.Cursor = Cursors.WaitCursor

    ' The sketcher is given the default file name with a .dwg extension.
    _Sketcher.DrawRiserDiagram(ActiveNode, $"{DrawingFileName}.dwg")

    ' Each redraw resets the view: no UCS axis, white background, a micro cursor and automatic
    ' grips off.
    _pnlDistribution.VdDocument.ShowUCSAxis = False
    _pnlDistribution.VdDocument.ActiveLayOut.BkColorEx = Color.White
    _pnlDistribution.SetVdCursor(CursorType.Micro)
    _pnlDistribution.VdDocument.EnableAutoGripOn = False

    Me.Cursor = Cursors.Default

  End Sub

  ''' <summary>
  ''' Runs for every bound-control edit. It notifies the host, redraws, then updates the custom-size
  ''' visibility from the new settings.
  ''' </summary>
  Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
    RaiseEvent DataChanged(cmd, sender)
    HandleUndoRedo("AfterDo", cmd)
    UpdateDrawing()
    UpdateUnboundControls()
  End Sub

  Private Sub cmnuZoom_Click(sender As Object, e As EventArgs) Handles cmnuPan.Click, cmnuZoomWindow.Click, cmnuZoomOut.Click, cmnuZoomPrevious.Click, cmnuZoomIn.Click, cmnuZoomExtends.Click
    ' Menu item names map to tool keys by dropping "cmnu", so cmnuZoomIn becomes "ZoomIn".
    Dim ToolKey = DirectCast(sender, ToolStripMenuItem).Name.Replace("cmnu", "")
    Applications.WindowsForms.ToolsHandler.VDrawToolAction(ToolKey, _pnlDistribution.VdDocument)
  End Sub

  Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged

  Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
  ''' <summary>
  ''' The argument is ByRef so handlers can return a value, as "GetProjectDrawings" does in Action.
  ''' </summary>
  Public Event GenericEvent(sender As Object, KeyCode As String, ByRef Arguement As Object) Implements IRaisesGenericEvent.GenericEvent
  Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
  Public Event DeleteRibbonGroupTools(Toolname As String) Implements IHasToolSet.DeleteRibbonGroupTools
  Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool

End Class
End Namespace
