' Shows a piping project's riser diagram on a VectorDraw canvas, with a property grid bound to the
' project's RiserSettings beside it. The project constructor sets up localized controls and the
' grid. It then runs grid setup and the first drawing at once in unit tests, or otherwise when the
' control becomes visible. Grid edits raise DataChanged, copy layer colours into the drawing,
' redraw without zooming and toggle the custom paper size category. Ribbon commands arrive through
' Action, which refreshes, exports, resyncs after undo or redo, or forwards anything else to the
' VectorDraw tool handler.
Imports VelmeMex.Localization
Imports VelmeMex.TSystem
Imports VelmeMex.WindowsForms

Namespace UI
Public Class pnlRiser
    Inherits UserControl
    Implements Undo.IDataChanger
    Implements WindowsForms.IHasHelp
    Implements WindowsForms.Toolsets.IHasToolSet
    Implements WindowsForms.ILocalizable
    Implements WindowsForms.IPanelWithVdraw
    Implements WindowsForms.IRaisesGenericEvent
    Implements WindowsForms.IReceivesActions


    ''' <summary>
    ''' The designer constructor leaves _Project, _xpGrid and _Controls unset, so the members that
    ''' use them need the project constructor.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Αρχικοποιεί το pnlRiser
    ''' </summary>
    ''' <param name="project">Project με το οποίο αντιστοιχίζεται, δεν πρέπει να είναι Nothing</param>
    Public Sub New(project As IProjectWithPiping)
        InitializeComponent()

        ' The control list is keyed by "Heating\" plus the control's Name, and the ToolSet caption
        ' is later read from it.
        _Controls = New XControlList(Me, String.Format("Heating\{0}", Name), False)
        _Controls.Localize(Applications.Application.Current.Language)
        Fonts.SetFont(Me, True)

        ' The grid is built for the current language, and its control fills the second pane of the
        ' split container.
        _xpGrid = New XPropertyGrid(Applications.Application.Current.Language, Nothing, True, True)

        SplitMain.Panel2.Controls.Add(_xpGrid.Control)
        _xpGrid.Control.Dock = DockStyle.Fill

        _Project = project

        ' Global VectorDraw settings are applied to the canvas before anything is drawn on it.
        Applications.WindowsForms.VdInit.SetGlobalProperties(vdRiser)

        ' Both start-up paths share this lambda, so the grid is always populated before the first
        ' drawing.
        Dim InitLambda = Sub()
                             InitializePropertyGrid()
                             UpdateDrawings()
                         End Sub

        ' Unit tests show no window, so an off-screen document component is created instead, the
        ' Document property returns its document, and initialization runs immediately.
        If TSystem.UnitTestsUtil.InUnitTests Then
            dc = New VectorDraw.Professional.Components.vdDocumentComponent
            InitLambda.Invoke()
        Else
            ' The handler is never removed, so each time the control becomes visible again the
            ' grid is reinitialized and the diagram redrawn with zoom extents.
            AddHandler VisibleChanged, Sub()
                                           If Visible Then
                                               InitLambda()
                                           End If
                                       End Sub
        End If
    End Sub


    ''' <summary>
    ''' Intentionally empty: localization happens once in the constructor through
    ''' _Controls.Localize.
    ''' </summary>
    Public Sub Localize(language As String) Implements ILocalizable.Localize
    End Sub

    ''' <summary>
    ''' The two property lists differ only in four annotation entries. The PowerUnitsMain
    ''' application gets the fixture flow rate, Pmf, Hgeod and total dp entries, and every other
    ''' application gets the heat emitter flow rate, dp, sum dp and total dp entries.
    ''' </summary>
    Private Sub InitializePropertyGrid()
        If _Project.ApplicationID = Applications.IDs.PowerUnitsMain Then
            _xpGrid.Initialize(New String() _
                                       {"PageSize", "PageWidth", "PageHeight", "AddPageBorder",
                                        "Title", "DrawingNo", "AddLegend",
                                        "LegendWithPipeRoutesList", "LegendWithSymbols",
                                        "LegendWithLineTypes", "LegendWithDeviceList", "LegendWithPipeInsulation",
                                        "PumpsCharacteristics",
                                        "ShowTerminalDevices",
                                        "AddFixtureFlowRate", "AddFixturePmf", "AddFixtureHgeod",
                                        "AddFixtureDpTotal",
                                        "LevelNameTextHeight", "DeviceNameTextHeight", "DevicePropertiesTextHeight",
                                        "Y_First_Level", "Dy_Bet_Level", "Dy_Text_Level", "DY_H1_Level", "DX_H1_R1",
                                        "DY_H1_R1", "DX_Bet_FCU", "DX_Bet_VANES", "W_COLLECTOR", "W_COLUMN", "D1_Donut",
                                        "Layer_Somata_Color", "Layer_Epipeda_Color", "Layer_Supply_Line_Color",
                                        "Layer_Return_Line_Color",
                                        "Layer_Valves_Color",
                                        "Layer_Text_Color"},
                                   True, False)

        Else
            _xpGrid.Initialize(New String() _
                                       {"PageSize", "PageWidth", "PageHeight", "AddPageBorder",
                                        "Title", "DrawingNo", "AddLegend",
                                        "LegendWithPipeRoutesList", "LegendWithSymbols",
                                        "LegendWithLineTypes", "LegendWithDeviceList", "LegendWithPipeInsulation",
                                        "PumpsCharacteristics",
                                        "ShowTerminalDevices",
                                        "AddHeatEmitterFlowRate", "AddHeatEmitterDpemit", "AddHeatEmitterSumDpTA",
                                        "AddHeatEmitterDpTotal",
                                        "LevelNameTextHeight", "DeviceNameTextHeight", "DevicePropertiesTextHeight",
                                        "Y_First_Level", "Dy_Bet_Level", "Dy_Text_Level", "DY_H1_Level", "DX_H1_R1",
                                        "DY_H1_R1", "DX_Bet_FCU", "DX_Bet_VANES", "W_COLLECTOR", "W_COLUMN", "D1_Donut",
                                        "Layer_Somata_Color", "Layer_Epipeda_Color", "Layer_Supply_Line_Color",
                                        "Layer_Return_Line_Color",
                                        "Layer_Valves_Color",
                                        "Layer_Text_Color"
                                       },
                                   True, False)
        End If

        ' Each PageSize combo label maps to a PaperSize value, and only the Custom label is
        ' localized.
        With _xpGrid.Properties("PageSize")
            .EditorType = PropertiesGrid.EditorTypes.ComboWithText
            .ComboBoxItems.Add(New XComboItem("A4 210 x 297", Drawings.Constants.PaperSize.A4))
            .ComboBoxItems.Add(New XComboItem("A3 297 x 420", Drawings.Constants.PaperSize.A3))
            .ComboBoxItems.Add(New XComboItem("A2 420 x 594", Drawings.Constants.PaperSize.A2))
            .ComboBoxItems.Add(New XComboItem("A1 840 x 594", Drawings.Constants.PaperSize.A1))
            .ComboBoxItems.Add(New XComboItem("A0 1188 x 840", Drawings.Constants.PaperSize.A0))
            .ComboBoxItems.Add(New XComboItem(Applications.SimpleLocalization.L("Custom", "Προσαρμοσμένο"),
                                              Drawings.Constants.PaperSize.Custom))
        End With

        ' Source is bound only after Initialize and the combo setup, and the category visibility
        ' is then synced to the current PageSize.
        _xpGrid.Source = _Project.RiserSettings
        UpdatePropGrid()

    End Sub

    ''' <summary>
    ''' The custom paper size category is shown only while PageSize is Custom. This runs after every
    ''' grid edit and after undo or redo, so visibility follows the value.
    ''' </summary>
    Private Sub UpdatePropGrid()
        If _Project.RiserSettings.PageSize = Drawings.Constants.PaperSize.Custom Then
            _xpGrid.ShowCategory("Cat_CustomPaperSize")
        Else
            _xpGrid.HideCategory("Cat_CustomPaperSize")
        End If
    End Sub

    ''' <summary>
    ''' Commands are matched case-insensitively through ToUpper. The result is always True, even for
    ''' the empty DIMENSIONSETTINGS case and for forwarded commands.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToUpper
            Case "CHECKNODES"
                ' The nodes dialog is modal and is disposed once it closes.
                Dim f As New frmNodesModel(_Project, Nothing)
                f.ShowDialog()
                f.Dispose()
            Case "DIMENSIONSETTINGS"
            Case "REFRESH"
                ' REFRESH rebuilds the grid, reconstructs the hydronic tree with False, and then
                ' redraws with zoom extents.
                InitializePropertyGrid()
                _Project.HydronicTree.Construct(False)
                UpdateDrawings()
            Case "VDSAVE", "VDSAVEAS"
                ExportDrawing()
            Case "AFTERUNDO", "AFTERREDO"
                ' Undo and redo change the settings outside the grid, so the grid rereads its
                ' values before the category visibility and the drawing are updated.
                _xpGrid.UpdateProperties(False, False)
                UpdatePropGrid()
                UpdateDrawings()

            Case Else
                ' Any unrecognized command goes to the shared VectorDraw tool handler, acting on
                ' the canvas's active document.
                Applications.WindowsForms.ToolsHandler.VDrawToolAction(cmd, vdRiser.ActiveDocument, Nothing)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Created on the first UpdateDrawings call and reused by every later redraw.
    ''' </summary>
    Protected _RiserSketcher As Piping.Sketches.Riser
    ''' <summary>
    ''' Assigned only in unit tests. The Document property reads it there in place of the canvas.
    ''' </summary>
    Private dc As VectorDraw.Professional.Components.vdDocumentComponent
    Protected _MyToolSet As WindowsForms.Toolsets.Toolset
    Protected _Project As IProjectWithPiping


    Public Event DataChanged(cmd As Undo.Command, sender As Object) Implements Undo.IDataChanger.DataChanged
    Public Event DeleteRibbonGroupTools As WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As WindowsForms.Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements WindowsForms.Toolsets.IHasToolSet.FocusRibbonTab
    Public Event GetTool As WindowsForms.Toolsets.IHasToolSet.GetToolEventHandler Implements WindowsForms.Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolset
    Public Event GenericEvent As WindowsForms.IRaisesGenericEvent.GenericEventEventHandler Implements WindowsForms.IRaisesGenericEvent.GenericEvent

    Private WithEvents _xpGrid As XPropertyGrid
    ''' <summary>
    ''' DataChanged is raised first so the edit is recorded as an undoable command, and then the
    ''' matching drawing layer's pen colour is copied from RiserSettings.
    ''' </summary>
    Private Sub _xpGrid_ChangedData(sender As XControl, cmd As Undo.Command, propertyItem As PropertiesGrid.PropData, boundObject As Object) Handles _xpGrid.ChangedData
        RaiseEvent DataChanged(cmd, sender)
        ' Only the first change in the command is examined, and its property name is lowercased to
        ' match the cases below.
        Dim propertyName As String = cmd.Changes(0).PropertyName.ToLowerInvariant
        Select Case propertyName
            Case "layer_somata_color"
                ' Each colour property maps to one fixed layer name looked up with FindName:
                ' SOMATA, VANES, EPIPEDA, TEXT, H_SUPPLY or H_RETURN.
                Dim lay As VectorDraw.Professional.vdPrimaries.vdLayer = Document.Layers.FindName("SOMATA")
                lay.PenColor.SystemColor = _Project.RiserSettings.Layer_Somata_Color
            Case "layer_valves_color"
                Dim lay As VectorDraw.Professional.vdPrimaries.vdLayer = Document.Layers.FindName("VANES")
                lay.PenColor.SystemColor = _Project.RiserSettings.Layer_Valves_Color
            Case "layer_epipeda_color"
                Dim lay As VectorDraw.Professional.vdPrimaries.vdLayer = Document.Layers.FindName("EPIPEDA")
                lay.PenColor.SystemColor = _Project.RiserSettings.Layer_Epipeda_Color
            Case "layer_text_color"
                Dim lay As VectorDraw.Professional.vdPrimaries.vdLayer = Document.Layers.FindName("TEXT")
                lay.PenColor.SystemColor = _Project.RiserSettings.Layer_Text_Color
            Case "layer_supply_line_color"
                Dim lay As VectorDraw.Professional.vdPrimaries.vdLayer = Document.Layers.FindName("H_SUPPLY")
                lay.PenColor.SystemColor = _Project.RiserSettings.Layer_Supply_Line_Color
            Case "layer_return_line_color"
                Dim lay As VectorDraw.Professional.vdPrimaries.vdLayer = Document.Layers.FindName("H_RETURN")
                lay.PenColor.SystemColor = _Project.RiserSettings.Layer_Return_Line_Color
        End Select
        ' Passing False redraws without zooming, so the user's current view survives each edit.
        UpdateDrawings(False)
        UpdatePropGrid()
    End Sub

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            ' Resource files are looked up by the control's Name.
            Return ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    Public Overridable ReadOnly Property ToolSet() As WindowsForms.Toolsets.Toolset Implements WindowsForms.Toolsets.IHasToolSet.ToolSet
        Get
            ' The toolset is built once and cached, with the "Riser" caption from _Controls and
            ' the VectorDraw utilities and zoom ribbon groups.
            If _MyToolSet Is Nothing Then
                _MyToolSet = WindowsForms.Toolsets.Toolset.GetToolset("TabRiser",
                 _Controls.GetString("Riser"), "",
                 New WindowsForms.Toolsets.RibbonGroup() _
                                              {
                                              WindowsForms.Toolsets.RibbonGroups.GetVDUtilitiesGroup(Applications.Application.Current.Language),
                                              WindowsForms.Toolsets.RibbonGroups.GetVDZoomGroup(Applications.Application.Current.Language)})
            End If
            Return _MyToolSet
        End Get
    End Property

    Public Overridable Sub UpdateMyToolset(ToolKey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements WindowsForms.Toolsets.IHasToolSet.UpdateMyToolset
    End Sub

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

    ''' <summary>
    ''' Cancels the running VectorDraw command and toggles mouse capture on and off to release it.
    ''' Any exception is swallowed, so calling this with no action in progress does not throw.
    ''' </summary>
    Public Sub EndVDAction() Implements WindowsForms.IPanelWithVdraw.EndVDAction
        Try
            vdRiser.ActiveDocument.CommandAction.Cancel()
            vdRiser.ActiveDocument.ActionControl.Capture = True
            vdRiser.ActiveDocument.ActionControl.Capture = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    '''	Αυτό θα πρέπει να αντικατασταθεί στα παραγώγα, καλώντας απο εκεί το DrawRiserDiagram
    '''	του pnlRiser
    ''' </summary>
    Protected Overridable Sub UpdateDrawings(Optional lZoomExtents As Boolean = True)
        ' The first call only: it turns off auto grips, sets a white background, hides the UCS
        ' axis, sets a custom cursor, and gets the sketcher from the project wrapping this
        ' document. Later calls skip straight to redrawing.
        If _RiserSketcher Is Nothing Then
            Document.EnableAutoGripOn = False
            Document.ActiveLayOut.BkColorEx = Color.White
            Document.ShowUCSAxis = False

            vdRiser.SetCustomMousePointer(New Cursor(Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap.GetHicon))
            _RiserSketcher = _Project.GetRiser(New Drawings.Document(Document))
        End If
        _RiserSketcher.DrawRiserDiagram()
        ' Zoom extents followed by a 1.01 scale leaves a slight margin around the diagram before
        ' the forced redraw.
        If lZoomExtents Then
            Document.ZoomExtents()
            Document.ZoomScale(1.01)
            Document.Redraw(True)
        End If
    End Sub

    ''' <summary>
    ''' Returns the test component's document in unit tests and the canvas's active document
    ''' otherwise.
    ''' </summary>
    Protected ReadOnly Property Document As VectorDraw.Professional.vdObjects.vdDocument
        Get
            If UnitTestsUtil.InUnitTests Then
                Return dc.Document
            Else
                Return vdRiser.ActiveDocument
            End If
        End Get
    End Property

    Private Sub ExportDrawing()
        ' _Project is used here as a Projects.Project, for its Code, PriorityExportFolder and
        ' ReportSettings.
        Dim Project As Projects.Project = _Project
        ' The suggested file name is the project code followed by " Riser", with characters that
        ' are invalid in file names removed.
        Dim drawingName As String = FileSystem.RemoveBadCharactersFromFileName(String.Format("{0} Riser", Project.Code))
        ' The save dialog offers DWG and DXF formats, opens in the project's priority export
        ' folder and preselects the report settings' default drawing type.
        Select Case vdUtil.Documents.SaveDocumentWithDialog(vdRiser.ActiveDocument,
                                                            drawingName,
                                                            Project.PriorityExportFolder,
                                                            "DWG 2013 (*.dwg)|*.dwg|DWG 2010 (*.dwg)|*.dwg|DWG 2007 (*.dwg)|*.dwg|DWG 2004 (*.dwg)|*.dwg|DWG 2000 (*.dwg)|*.dwg|DWG 12 (*.dwg)|*.dwg" & "|DXF 2013 (*.dxf)|*.dxf|DXF 2010 (*.dxf)|*.dxf|DXF 2004 (*.dxf)|*.dxf|DXF 2000 (*.dxf)|*.dxf|DXF 12 (*.dxf)|*.dxf",
                                                            Project.ReportSettings.DrawingsDefaultFileType, "")
            Case DialogResult.OK
                ' Only when the dialog returns OK is Explorer launched with /select on
                ' drawingName.
                System.Diagnostics.Process.Start("explorer.exe", String.Format("/select,""{0}""", drawingName))
        End Select
    End Sub

    ''' <summary>
    ''' Fixed help topic returned for the riser panel.
    ''' </summary>
    Public ReadOnly Property HelpTopic As String = "project/riser" Implements WindowsForms.IHasHelp.HelpTopic


    ''' <summary>
    ''' Declared WithEvents and filled by the project constructor. Localization and the toolset
    ''' caption both read it.
    ''' </summary>
    Private WithEvents _Controls As XControlList
End Class
End Namespace
