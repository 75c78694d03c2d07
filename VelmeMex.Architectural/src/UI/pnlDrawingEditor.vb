' Hosts a VectorDraw framed control as a drawing editor panel and gives the surrounding
' application its document, a ribbon toolset, keyboard shortcuts, undo/redo and print, PDF and DWG
' export. The ribbon is built once, either from hand-made groups or by harvesting menu items from
' the control's own command strip. Ribbon clicks come back through UpdateMyToolset into Action,
' which routes "vd"-prefixed keys to ToolsHandler, harvested tools to their original menu items,
' and the remaining keys to local handlers for clipboard, purge, export and DWG insertion. Changes
' flow the other way through OnAfterModifyObject, which re-reads the document's snap, grid, ortho
' and object-snap flags into the ribbon and raises DocumentChanged. Any running control command is
' cancelled before the document is replaced and whenever the panel is hidden. InsertDWG and
' OnActionDraw share _ActionFigures to draw a preview of the inserted file at the cursor while a
' point is picked.
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Generics
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Utilities
Imports VectorDraw.Render
Imports VectorDraw.Geometry
Imports vdFramedControl
Imports VectorDraw.Professional.Control
Imports vdPropertyGrid
Imports VectorDraw.Professional.Components

Imports VelmeMex.Physics
Imports VelmeMex.Applications
Imports VelmeMex.Applications.Extensions
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Applications.WindowsForms.Printing

Imports VelmeMex.Models
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Attributes
Imports VelmeMex.Drawings.Dimensioning
Imports VelmeMex.Drawings.Printing

Namespace UI
''' <summary>
''' The implemented interfaces are the panel's link to its host: the host asks for the ribbon
''' through ToolSet, forwards ribbon clicks to UpdateMyToolset, sends key presses to
''' ProcessKeyStroke and undo/redo to Undo and Redo, and reaches the embedded control's document and
''' sub-controls through the properties below.
''' </summary>
Public Class pnlDrawingEditor
    Implements IHasToolSet, ILocalizable, IRaisesGenericEvent, IReceivesActions, IHasHelp, IPanelWithVdraw, IOverridesUndoRedo

    ''' <summary>
    ''' Cache for the ribbon toolset. It is filled on the first read of ToolSet and reused
    ''' afterwards, so changing UseVDrawToolset or Strings later does not rebuild it.
    ''' </summary>
    Private _Toolset As Toolsets.Toolset
    ''' <summary>
    ''' Localized string table, loaded in the constructor from a file chosen by the application's
    ''' current language. Every ribbon group builder reads captions and tooltips from it, so it has
    ''' to exist before ToolSet is first read.
    ''' </summary>
    Public Strings As Localization.LocalizedStrings

    ''' <summary>
    ''' Figures drawn as a moving preview during InsertDWG. OnActionDraw draws nothing while the
    ''' list is empty, and InsertDWG clears it as soon as the point pick returns.
    ''' </summary>
    Private _ActionFigures As New List(Of vdFigure)
    Private _ActionDrawArgs As Object = Nothing

    ''' <summary>
    ''' Chooses between the two ribbon layouts and whether the control's own menu bar is shown. It
    ''' has to be set before the panel loads and before ToolSet is first read, because the layout
    ''' style and the cached toolset are each decided only once. When True, InitializeVDrawControl
    ''' also leaves the document palette unchanged.
    ''' </summary>
    Public UseVDrawToolset As Boolean = False

#Region "IRaisesGenericEvent"
    ''' <summary>
    ''' Handlers can hand a value back through the ByRef result. ExportDocument and ExportDWG start
    ''' with the name "Drawing" and use whatever string the handler leaves there as the suggested
    ''' file name.
    ''' </summary>
    Public Event GenericEvent(ByVal sender As Object, ByVal cmd As String, ByRef result As Object) Implements IRaisesGenericEvent.GenericEvent
#End Region


#Region "IHasToolSet"
    Public Event DeleteRibbonGroupTools As Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements Toolsets.IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements Toolsets.IHasToolSet.FocusRibbonTab
    Public Event GetTool As Toolsets.IHasToolSet.GetToolEventHandler Implements Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements Toolsets.IHasToolSet.UpdateVisualisedToolset

#End Region

#Region "ILocalizable"
    Public Sub Localize(language As String) Implements ILocalizable.Localize
    End Sub

    ''' <summary>
    ''' Returns a new, empty list on every read, so this panel registers no resource files.
    ''' </summary>
    Public ReadOnly Property ResxFiles As Generic.List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return New List(Of String)
        End Get
    End Property
#End Region

#Region "IHasHelp"

    ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return "projects/drawing-editor"
        End Get
    End Property
#End Region

#Region "IPanelWithVdraw"
    ''' <summary>
    ''' Raised from vd_OnAfterModifyObject with the original sender and property name when a
    ''' document object changes and lChangeByCode is False. It is also raised from ExportDocument,
    ''' with the panel as sender and an empty property name, after print settings are accepted in
    ''' the preview.
    ''' </summary>
    Public Event DocumentChanged(ByVal sender As Object, ByVal propertyname As String, ByVal document As vdDocument)

    ''' <summary>
    ''' Reading returns the control's active document itself. Setting does not swap that object. It
    ''' cancels any running command, loads the stream from value.ToStream into the active document,
    ''' syncs the snap buttons without raising ribbon events, and redraws.
    ''' </summary>
    Public Property Document As VectorDraw.Professional.vdObjects.vdDocument
        Get
            Return vd.BaseControl.ActiveDocument
        End Get
        Set(value As VectorDraw.Professional.vdObjects.vdDocument)
            EndVDAction()
            vd.BaseControl.ActiveDocument.LoadFromMemory(value.ToStream)
            UpdateVDrawRibbonTools(False)
            vd.BaseControl.ActiveDocument.Redraw(True)
        End Set
    End Property
    ''' <summary>
    ''' Finds the grid by control name anywhere inside the framed control. Taking element 0 of the
    ''' Find result throws if no control with that name exists.
    ''' </summary>
    Public ReadOnly Property PropertyGrid As vdPropertyGrid.vdPropertyGrid
        Get
            Return vd.Controls.Find("vdPropertyGrid", True)(0)
        End Get
    End Property

    ''' <summary>
    ''' Walks a fixed chain of child indices: the control's first child cast to SplitContainer, then
    ''' the first child three levels down inside its Panel1. The result depends entirely on the
    ''' control's internal layout, and any change to that layout breaks the index chain or the
    ''' implicit cast.
    ''' </summary>
    Public ReadOnly Property PropertyGridSplitContainer As System.Windows.Forms.SplitContainer
        Get
            Return CType(vd.Controls(0), Windows.Forms.SplitContainer).Panel1.Controls(0).Controls(0).Controls(0)
        End Get
    End Property

    ''' <summary>
    ''' The name must match the embedded control's child name exactly as written here. Otherwise the
    ''' Find result is empty and taking element 0 throws.
    ''' </summary>
    Public ReadOnly Property CommandLinePanel As System.Windows.Forms.Panel
        Get
            Return vd.Controls.Find("CommnadLinePanel", True)(0)
        End Get
    End Property

    ''' <summary>
    ''' InsertDWG temporarily replaces this label's text with its own prompt and restores it
    ''' afterwards. InitializeVDrawControl turns on AutoSize for the label.
    ''' </summary>
    Public ReadOnly Property PromptTextLabel As System.Windows.Forms.Label
        Get
            Return vd.Controls.Find("PromptText", True)(0)
        End Get
    End Property


#End Region

#Region "IHasPrintSettings"
    ''' <summary>
    ''' Print layout settings passed to the print preview and overwritten from it when the preview
    ''' is confirmed. While NeverSetBefore is True, ExportDocument first fills in defaults sized to
    ''' the drawing.
    ''' </summary>
    Private _PrintSettings As New VelmeMex.Drawings.Printing.Settings
    ''' <summary>
    ''' Starting folder for the PDF and DWG save dialogs. The constructor sets it to the user's
    ''' documents folder.
    ''' </summary>
    Private _DefaultExportFolder As String
    Private _DefaultExportFileName As String
    Public Property PrintSettings As VelmeMex.Drawings.Printing.Settings
        Get
            Return _PrintSettings
        End Get
        Set(value As VelmeMex.Drawings.Printing.Settings)
            _PrintSettings = value
        End Set
    End Property
#End Region

#Region "IHasToolSet"
    ''' <summary>
    ''' Built lazily on the first read and then cached. With UseVDrawToolset the five-tab layout
    ''' from VDrawToolset is used. Otherwise a single TabDrawingEditor tab gets ten hand-made
    ''' groups: Insert and Blocks are small and vertical, and the settings group includes its four
    ''' style buttons.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _Toolset Is Nothing Then
                If UseVDrawToolset Then
                    _Toolset = VDrawToolset
                Else
                    _Toolset = Toolset.GetToolset("TabDrawingEditor", "-", "")
                    With _Toolset
                        With .Ribbon.Tab("TabDrawingEditor")
                            .AddGroups(GetGroupUtilities,
                                       GetGroupClipboard,
                                       GetGroupInsert(Tool.ToolSize.Small, RibbonGroup.LayoutDirection.Vertical),
                                       GetGroupBlocks(Tool.ToolSize.Small, RibbonGroup.LayoutDirection.Vertical),
                                       GetGroupDrawing,
                                       GetGroupAdjust,
                                       GetGroupZoom,
                                       GetGroupDimensions,
                                       GetGroupSettings(False),
                                       GetGroupSnap
                                       )

                        End With
                    End With
                End If
            End If
            Return _Toolset
        End Get
    End Property

    ''' <summary>
    ''' The print, PDF and DWG buttons have empty captions and show only tooltips. Their keys
    ''' DrawPrint, DrawPDF and DrawDWG do not start with "vd", so Action matches them in its local
    ''' list and passes them to ExportDocument.
    ''' </summary>
    Private Function GetGroupUtilities() As RibbonGroup
        Dim r As New RibbonGroup("GroupVDUtilities", "")
        With r
            .Tools.Add(New Toolsets.Button("DrawPrint", "", Strings.LocalizedString("Tool_VDPrint"), "Common\print_16.png", "Common\print_16.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("DrawPDF", "", Strings.LocalizedString("Tool_VDPDF"), "Common\pdf.png", "Common\pdf.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("DrawDWG", "", Strings.LocalizedString("Tool_VDDWG"), "Common\dwg.png", "Common\dwg.png", Tool.ToolSize.Small, "", True, True))

            .ToolsLayoutDirection = RibbonGroup.LayoutDirection.Vertical
        End With
        Return r
    End Function
    ''' <summary>
    ''' The Clip keys fall through Action's local list to the library's clipboard helpers for the
    ''' current document. Paste is large and the other two buttons use the default size.
    ''' </summary>
    Private Function GetGroupClipboard() As RibbonGroup
        Dim r As New RibbonGroup("GroupVDClipboard", Strings.LocalizedString("GroupVDClipboard"))
        With r
            .Tools.Add(New Toolsets.Button("ClipPaste", Strings.LocalizedString("Tool_VDPaste"), "", "Common\paste_32.png", "Common\paste_32.png", Tool.ToolSize.Large, "", True, True))
            .Tools.Add(New Toolsets.Button("ClipCut", Strings.LocalizedString("Tool_VDCut"), "", "Common\cut_16.png", "Common\cut_16.png", Tool.ToolSize.Default, "", True, True))
            .Tools.Add(New Toolsets.Button("ClipCopy", Strings.LocalizedString("Tool_VDCopy"), "", "Common\copy_16.png", "Common\copy_16.png", Tool.ToolSize.Default, "", True, True))
        End With
        Return r
    End Function
    ''' <summary>
    ''' Size and layout are parameters because this group appears small and vertical in the
    ''' single-tab ribbon and large and vertical on the Insert tab of the harvested ribbon.
    ''' InsertDWG is handled by the panel itself. The other three keys start with "VD" and go to
    ''' ToolsHandler.
    ''' </summary>
    Private Function GetGroupInsert(size As Tool.ToolSize, Optional layout As RibbonGroup.LayoutDirection = RibbonGroup.LayoutDirection.Horizontal) As RibbonGroup
        Dim r As New RibbonGroup("GroupVDInsert", Strings.LocalizedString("GroupVDInsert"))
        With r
            .Tools.Add(New Toolsets.Button("InsertDWG", Strings.LocalizedString("Tool_VDInsertDWG"), Strings.LocalizedString("Tooltip_VDInsertDWG"), "Drawings\dwg_import_16.png", "Drawings\drawing_dwg_32.png", size, "", True, True))
            .Tools.Add(New Toolsets.Button("VDBlock", Strings.LocalizedString("Tool_VDBlock"), Strings.LocalizedString("Tooltip_VDBlock"), "Drawings\block_insert_16.png", "Drawings\block_insert_32.png", size, "", True, True))
            .Tools.Add(New Toolsets.Button("VDXref", Strings.LocalizedString("Tool_VDXref"), Strings.LocalizedString("Tooltip_VDXref"), "Drawings\vd_external_reference.png", "Drawings\drawing_xref_32.png", size, "", True, True))
            .Tools.Add(New Toolsets.Button("VDImage", Strings.LocalizedString("Tool_VDImage"), Strings.LocalizedString("Tooltip_VDImage"), "Common\image_icon.png", "Common\image_icon_32.png", size, "", True, True))
            .ToolsLayoutDirection = layout
        End With
        Return r
    End Function
    ''' <summary>
    ''' Used by both ribbon layouts: small in the single tab and medium on the Edit tab. All five
    ''' keys start with "VD", so each one goes to ToolsHandler.
    ''' </summary>
    Private Function GetGroupBlocks(size As Tool.ToolSize, Optional layout As RibbonGroup.LayoutDirection = RibbonGroup.LayoutDirection.Horizontal) As RibbonGroup
        Dim r As New RibbonGroup("GroupVDBlocks", Strings.LocalizedString("GroupVDBlocks"))
        With r
            .Tools.Add(New Toolsets.Button("VDEditAttributes", Strings.LocalizedString("Tool_VDEditAttributes"), "", "Drawings\attribute_edit_16.png", "Drawings\attribute_edit_16.png", size, "", True, True))
            .Tools.Add(New Toolsets.Button("VDAddAttributes", Strings.LocalizedString("Tool_VDAddAttributes"), "", "Drawings\attribute_add_16.png", "Drawings\attribute_add_16.png", size, "", True, True))
            .Tools.Add(New Toolsets.Button("VDMakeBlock", Strings.LocalizedString("Tool_VDMakeBlock"), "", "Drawings\block_16.png", "Drawings\block_32.png", size, "", True, True))
            .Tools.Add(New Toolsets.Button("VDWriteBlock", Strings.LocalizedString("Tool_VDWriteBlock"), "", "Drawings\block_write_16.png", "Drawings\block_write_32.png", size, "", True, True))
            .Tools.Add(New Toolsets.Button("VDExplode", Strings.LocalizedString("Tool_VDExplode"), "", "Drawings\explode_16.png", "Drawings\explode_16.png", size, "", True, True))
            .ToolsLayoutDirection = layout
        End With
        Return r
    End Function
    ''' <summary>
    ''' Icon-only drawing commands whose visible text is the tooltip. Action dispatches every one of
    ''' these keys to ToolsHandler by its "VD" prefix.
    ''' </summary>
    Private Function GetGroupDrawing() As RibbonGroup
        Dim r As New RibbonGroup("GroupVDDrawing", Strings.LocalizedString("GroupVDDrawing"))
        With r
            .Tools.Add(New Toolsets.Button("VDLine", "", Strings.LocalizedString("Tool_VDLine"), "Drawings\vd_line.png", "Drawings\vd_line.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDPolyline", "", Strings.LocalizedString("Tool_VDPolyline"), "Drawings\vd_polyline.png", "Drawings\vd_polyline.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDRectangle", "", Strings.LocalizedString("Tool_VDRectangle"), "Drawings\vd_rectangle.png", "Drawings\vd_rectangle.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDCircle", "", Strings.LocalizedString("Tool_VDCircle"), "Drawings\vd_circle.png", "Drawings\vd_circle.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDArc", "", Strings.LocalizedString("Tool_VDArc"), "Drawings\vd_arc.png", "Drawings\vd_arc.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDEllipse", "", Strings.LocalizedString("Tool_VDEllipse"), "Drawings\ellipse_16.png", "Drawings\ellipse_16.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDText", "", Strings.LocalizedString("Tool_VDText"), "Drawings\text_cursor_16.png", "Drawings\text_cursor_32.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDPoint", "", Strings.LocalizedString("Tool_VDPoint"), "Drawings\point_16.png", "Drawings\point_32.png", Tool.ToolSize.Small, "", True, True))
            .ToolsLayoutDirection = RibbonGroup.LayoutDirection.Horizontal
        End With
        Return r
    End Function
    ''' <summary>
    ''' Twelve icon-only modify commands, each routed to ToolsHandler by its "VD" prefix. VDErase
    ''' also gets local follow-up work in Action after the handler returns.
    ''' </summary>
    Private Function GetGroupAdjust() As RibbonGroup
        Dim r As New RibbonGroup("GroupVDAdjust", Strings.LocalizedString("GroupVDAdjust"))
        With r
            .Tools.Add(New Toolsets.Button("VDMove", "", Strings.LocalizedString("Tool_VDMove"), "Drawings\vd_move.png", "Drawings\vd_move.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDErase", "", Strings.LocalizedString("Tool_VDErase"), "Common\DeleteRed_16x16.png", "Common\DeleteRed_16x16.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDCopy", "", Strings.LocalizedString("Tool_VDCopy"), "Drawings\copy_figure_16.png", "Drawings\copy_figure_16.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDRotate", "", Strings.LocalizedString("Tool_VDRotate"), "Drawings\vd_rotate.png", "Drawings\vd_rotate.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDScale", "", Strings.LocalizedString("Tool_VDScale"), "Drawings\vd_scale.png", "Drawings\vd_scale.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDOffset", "", Strings.LocalizedString("Tool_VDOffset"), "Drawings\vd_offset.png", "Drawings\vd_offset.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDStretch", "", Strings.LocalizedString("Tool_VDStretch"), "Drawings\vd_stretch.png", "Drawings\vd_stretch.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDFillet", "", Strings.LocalizedString("Tool_VDFillet"), "Drawings\vd_fillet.png", "Drawings\vd_fillet.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDChamfer", "", Strings.LocalizedString("Tool_VDChamfer"), "Drawings\vd_chamfer.png", "Drawings\vd_chamfer.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDTrim", "", Strings.LocalizedString("Tool_VDTrim"), "Drawings\vd_trim.png", "Drawings\vd_trim.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDExtend", "", Strings.LocalizedString("Tool_VDExtend"), "Drawings\vd_extend.png", "Drawings\vd_extend.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDMirror", "", Strings.LocalizedString("Tool_VDMirror"), "Drawings\vd_mirror.png", "Drawings\vd_mirror.png", Tool.ToolSize.Small, "", True, True))
            .ToolsLayoutDirection = RibbonGroup.LayoutDirection.Horizontal
        End With
        Return r
    End Function
    ''' <summary>
    ''' VDMeasure sits in the zoom group. Like the zoom and pan keys, it is dispatched only by its
    ''' "VD" prefix.
    ''' </summary>
    Private Function GetGroupZoom() As RibbonGroup
        Dim r As New RibbonGroup("GroupVDZoom", Strings.LocalizedString("GroupVDZoom"))
        With r
            .Tools.Add(New Toolsets.Button("VDZoomExtends", "", Strings.LocalizedString("Tool_VDZoomExtends"), "Drawings\zoom_extends_16.png", "Common\zoom-extends-32.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDZoomWindow", "", Strings.LocalizedString("Tool_VDZoomWindow"), "Drawings\zoom_window_16.png", "Common\zoom-window-32.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDZoomIn", "", Strings.LocalizedString("Tool_VDZoomIn"), "Drawings\zoom-in-16.png", "Common\zoom-in-32.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDZoomOut", "", Strings.LocalizedString("Tool_VDZoomOut"), "Drawings\zoom-out-16.png", "Common\zoom-out-32.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDZoomPrevious", "", Strings.LocalizedString("Tool_VDZoomPrevious"), "Drawings\zoom_previous_16.png", "Common\zoom-previous-32.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDPan", "", Strings.LocalizedString("Tool_VDPan"), "Drawings\pan.png", "Drawings\pan32.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDMeasure", "", Strings.LocalizedString("Tool_VDMeasure"), "Common\measure16x.png", "Drawings\measure32x.png", Tool.ToolSize.Small, "", True, True))
            .ToolsLayoutDirection = RibbonGroup.LayoutDirection.Horizontal
        End With
        Return r
    End Function
    ''' <summary>
    ''' Six dimension commands, each sent to ToolsHandler through the "VD" prefix.
    ''' </summary>
    Private Function GetGroupDimensions() As RibbonGroup
        Dim r As New RibbonGroup("GroupVDDimensions", Strings.LocalizedString("GroupVDDimensions"))
        With r
            .Tools.Add(New Toolsets.Button("VDDimVertical", "", Strings.LocalizedString("Tool_VDDimVertical"), "Drawings\dim_vertical_16.png", "Drawings\dim_vertical_32.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDDimHorizontal", "", Strings.LocalizedString("Tool_VDDimHorizontal"), "Drawings\dim_horizontal_16.png", "Drawings\dim_horizontal_32.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDDimAligned", "", Strings.LocalizedString("Tool_VDDimAligned"), "Drawings\dim_aligned_16.png", "Drawings\dim_aligned_32.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDDimAngular", "", Strings.LocalizedString("Tool_VDDimAngular"), "Drawings\dim_angular_16.png", "Drawings\dim_angular_32.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDDimDiameter", "", Strings.LocalizedString("Tool_VDDimDiameter"), "Drawings\dim_diameter_16.png", "Drawings\dim_diameter_32.png", Tool.ToolSize.Small, "", True, True))
            .Tools.Add(New Toolsets.Button("VDDimRadial", "", Strings.LocalizedString("Tool_VDDimRadial"), "Drawings\dim_radial_16.png", "Drawings\dim_radial_32.png", Tool.ToolSize.Small, "", True, True))
            .ToolsLayoutDirection = RibbonGroup.LayoutDirection.Horizontal
        End With
        Return r
    End Function
    ''' <summary>
    ''' With onlySnapTools False the group starts with four style buttons. With True, which the
    ''' harvested ribbon uses, only the four state buttons remain. The state-button keys and the
    ''' group key GroupVDrawSettings must stay as written, because UpdateVDrawRibbonTools looks them
    ''' up by key and casts each one to StateButton.
    ''' </summary>
    Private Function GetGroupSettings(onlySnapTools As Boolean) As RibbonGroup
        Dim r As New RibbonGroup("GroupVDrawSettings", Strings.LocalizedString("GroupVDrawSettings"))
        With r
            If onlySnapTools = False Then
                .Tools.Add(New Toolsets.Button("VDLayers", "", Strings.LocalizedString("Tool_VDLayers"), "Common\Layers16.png", "Common\Layers32.png", Tool.ToolSize.Small, "", True, True))
                .Tools.Add(New Toolsets.Button("VDTextStyles", "", Strings.LocalizedString("Tool_VDTextStyles"), "Drawings\text_style_16.png", "Drawings\text_style_32.png", Tool.ToolSize.Small, "", True, True))
                .Tools.Add(New Toolsets.Button("VDDimStyles", "", Strings.LocalizedString("Tool_VDDimStyles"), "Drawings\dim_style_16.png", "Drawings\dim_style_32.png", Tool.ToolSize.Small, "", True, True))
                .Tools.Add(New Toolsets.Button("VDPointStyles", "", Strings.LocalizedString("Tool_VDPointStyles"), "Drawings\point_style_16.png", "Drawings\point_style_32.png", Tool.ToolSize.Small, "", True, True))
            End If
            ' The state buttons start unchecked. UpdateVDrawRibbonTools sets them from the
            ' document's flags once the control is initialised.
            .Tools.Add(New StateButton("VDSnap", "", Strings.LocalizedString("Tool_VDSnap"), "Common\snap_16.png", "Common\snap_16.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDGrid", "", Strings.LocalizedString("Tool_VDGrid"), "Common\grid_16.png", "Common\grid_16.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDOrtho", "", Strings.LocalizedString("Tool_VDOrtho"), "Drawings\ortho_16.png", "Drawings\ortho_16.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDOsnap", "", Strings.LocalizedString("Tool_VDOsnap"), "Drawings\osnap_intersection.png", "Drawings\osnap_intersection.png", Tool.ToolSize.Small, "", Nothing, False))
            .ToolsLayoutDirection = RibbonGroup.LayoutDirection.Horizontal
        End With
        Return r
    End Function
    ''' <summary>
    ''' Eleven object-snap toggles, each tied by UpdateVDrawRibbonTools to one bit of the document's
    ''' osnapMode. The group key GroupVDrawOSnap is what the visibility code looks up, and the group
    ''' is shown only while VDOsnap is checked.
    ''' </summary>
    Private Function GetGroupSnap() As RibbonGroup
        Dim r As New RibbonGroup("GroupVDrawOSnap", Strings.LocalizedString("GroupVDrawOSnap"))
        With r
            .Tools.Add(New StateButton("VDEndPoint", "", Strings.LocalizedString("Tool_VDEndPoint"), "Drawings\osnap_endpoint.png", "Drawings\osnap_endpoint.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDMidPoint", "", Strings.LocalizedString("Tool_VDMidPoint"), "Drawings\osnap_midpoint.png", "Drawings\osnap_midpoint.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDCenter", "", Strings.LocalizedString("Tool_VDCenter"), "Drawings\osnap_center.png", "Drawings\osnap_center.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDApparentInt", "", Strings.LocalizedString("Tool_VDApparentInt"), "Drawings\osnap_apparent_intersection.png", "Drawings\osnap_apparent_intersection.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDInsertion", "", Strings.LocalizedString("Tool_VDInsertion"), "Drawings\osnap_insertion.png", "Drawings\osnap_insertion.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDPerpendicular", "", Strings.LocalizedString("Tool_VDPerpendicular"), "Drawings\osnap_perpendicular.png", "Drawings\osnap_perpendicular.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDNearest", "", Strings.LocalizedString("Tool_VDNearest"), "Drawings\osnap_nearest.png", "Drawings\osnap_nearest.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDNode", "", Strings.LocalizedString("Tool_VDNode"), "Drawings\osnap_intersection.png", "Drawings\osnap_intersection.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDIntersection", "", Strings.LocalizedString("Tool_VDIntersection"), "Drawings\osnap_intersection.png", "Drawings\osnap_intersection.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDQuadrant", "", Strings.LocalizedString("Tool_VDQuadrant"), "Drawings\osnap_quadrant.png", "Drawings\osnap_quadrant.png", Tool.ToolSize.Small, "", Nothing, False))
            .Tools.Add(New StateButton("VDTangent", "", Strings.LocalizedString("Tool_VDTangent"), "Drawings\osnap_tangent.png", "Drawings\osnap_tangent.png", Tool.ToolSize.Small, "", Nothing, False))
            .ToolsLayoutDirection = RibbonGroup.LayoutDirection.Horizontal
        End With
        Return r
    End Function

    ''' <summary>
    ''' Builds a new five-tab ribbon on every read, so only ToolSet's cache keeps a single instance.
    ''' Most groups are copied from the control's command strip, which must contain split buttons
    ''' named Edit, Draw, Modify and View 3D. The remaining groups reuse the hand-made builders.
    ''' </summary>
    Private ReadOnly Property VDrawToolset As Toolsets.Toolset
        Get
            Dim ts As New Toolsets.Toolset("DrawingEditor")
            Dim vdTab = New Toolsets.RibbonTab("TabDrawingEditor", "Draw", "pnlMainEditor", True)
            ts.Ribbon.Tabs.Add(vdTab)
            ' Throws if the control has no child named CommandStatusStrip. Every harvested group
            ' below reads its menus from this strip.
            Dim statusStrip As ToolStrip = vd.Controls.Find("CommandStatusStrip", True)(0)

            Dim g As Toolsets.RibbonGroup

            ' DrawOpen and DrawSaveAs are passed to the host through GenericEvent. VDPrint starts
            ' with "vd" and so goes to ToolsHandler, unlike DrawPrint in the single-tab ribbon,
            ' which goes to ExportDocument.
            g = New Toolsets.RibbonGroup("GroupFile", "File")
            With g
                .Tools.Add(New Toolsets.Button("DrawOpen", Strings.LocalizedString("Tool_Open"), "rrr", "Common\FolderOpened_Yellow_16x16.png", "Common\FolderOpened_Yellow_32x32.png", Tool.ToolSize.Medium, "", True, True))
                .Tools.Add(New Toolsets.Button("DrawSaveAs", Strings.LocalizedString("Tool_SaveAs"), "fff", "Common\SaveAs_16x16.png", "Common\SaveAs_32x32.png", Tool.ToolSize.Medium, "", True, True))
                .Tools.Add(New Toolsets.Button("VDPrint", Strings.LocalizedString("Tool_VDPrint"), "ddd", "Common\print_16.png", "Common\Print_32x32.png", Tool.ToolSize.Medium, "", True, True))
                .ToolsLayoutDirection = RibbonGroup.LayoutDirection.Vertical
            End With
            'Bitno može se i dodat implicitno ... koristi to su sve groups
            vdTab.Groups.Add(g)

            g = New Toolsets.RibbonGroup("GroupClipboard", "Clipboard")
            ' Reaches the Clip submenu under the Edit split button. No filter is given, so every
            ' leaf in that submenu becomes a large button.
            g.Tools.AddRange(GetToolsFromToolStrip(CType(CType(statusStrip.Items("Edit"), ToolStripSplitButton).DropDownItems("Clip"), ToolStripMenuItem), Tool.ToolSize.Large))
            'Skracuje se naziv da bude 'Cut', 'Copy', 'Paste', umjesto 'ClipCut', 'ClipCopy', 'ClipPaste'
            For Each t As Tool In g.Tools
                t.Caption = t.Caption.Replace("Clip ", "")
            Next
            vdTab.Groups.Add(g)

            g = New Toolsets.RibbonGroup("GroupZoom", "Zoom")
            ' Same pattern for the Zoom submenu. Replace turns a caption such as "Zoom In" into
            ' "In".
            g.Tools.AddRange(GetToolsFromToolStrip(CType(CType(statusStrip.Items("Edit"), ToolStripSplitButton).DropDownItems("Zoom"), ToolStripMenuItem), Tool.ToolSize.Small))
            For Each t As Tool In g.Tools
                t.Caption = t.Caption.Replace("Zoom ", "")
            Next
            vdTab.Groups.Add(g)


            g = New Toolsets.RibbonGroup("GroupGeometry", "Geometry")
            ' The filter is checked against item names at every level. A top-level Draw entry
            ' becomes a button only if its name is listed, and a submenu is entered only when both
            ' its own name and the wanted children's names are listed.
            Dim ToolFilter As String() = {"Line", "Arc", "Circle", "Elipse", "Rectangle", "Polyline", "Multiline", "Spline", "Xline", "XRay", "Leader"}
            ' For example, a leaf named "Line" under Draw is kept and becomes a button keyed
            ' "Line" whose caption and tooltip are the menu text. A submenu whose name is not in
            ' the list is skipped together with all its children.
            g.Tools.AddRange(GetToolsFromToolStrip(CType(statusStrip.Items("Draw"), ToolStripSplitButton), Tool.ToolSize.Large, ToolFilter))
            vdTab.Groups.Add(g)


            'Bitno može se i pojedinacno grupe dohvatit.
            vdTab.AddGroups(GetGroupSettings(True), GetGroupSnap)


            ' Each new tab is inserted at index 0, so tabs end up in reverse order of creation.
            ' After Format the order is Format, Draw; after Edit, Insert and 3D are added it
            ' becomes 3D, Insert, Edit, Format, Draw.
            Dim formatTab = New Toolsets.RibbonTab("TabFormat", "Format", "pnlMainEditor", True)
            ts.Ribbon.Tabs.Insert(0, formatTab)

            g = New Toolsets.RibbonGroup("GroupDocument", "Document")
            ' This ribbon uses GetGroupSettings(True), which omits the style buttons, so VDLayers
            ' and the style keys below appear only once, here on the Format tab.
            g.Tools.Add(New Toolsets.Button("VDLayers", Strings.LocalizedString("Tool_VDLayers"), Strings.LocalizedString("Tooltip_VDLayers"), "Common\Layers16.png", "Common\Layers32.png", Tool.ToolSize.Large, "", True, True))
            g.Tools.Add(New Toolsets.Button("VDImageDef", Strings.LocalizedString("Tool_VDImageDef"), Strings.LocalizedString("Tooltip_VDImageDef"), "Common\image_icon.png", "Common\image_icon_32.png", Tool.ToolSize.Large, "", True, True))
            g.Tools.Add(New Toolsets.Button("VDVPorts", Strings.LocalizedString("Tool_VDVPorts"), Strings.LocalizedString("Tooltip_VDVPorts"), "Common\eye24.png", "Common\eye24.png", Tool.ToolSize.Large, "", True, True))
            g.Tools.Add(New Toolsets.Button("VDLights", Strings.LocalizedString("Tool_VDLights"), Strings.LocalizedString("Tooltip_VDLights"), "Common\light_bulb_16x16.png", "Common\light_bulb_32x32.png", Tool.ToolSize.Large, "", True, True))
            formatTab.Groups.Add(g)

            g = New Toolsets.RibbonGroup("GroupStyles", "Styles")
            ' These captions are fixed English text and are not looked up in Strings. The tooltips
            ' of all tools are reassigned by key at the end of this property.
            g.Tools.Add(New Toolsets.Button("VDLineTypes", "Line types", "", "Common\line_type16.png", "Common\line_type32.png", Tool.ToolSize.Large, "", True, True))
            g.Tools.Add(New Toolsets.Button("VDTextStyles", "Text", "", "Drawings\Text_style_24.png", "Drawings\Text_style_24.png", Tool.ToolSize.Large, "", True, True))
            g.Tools.Add(New Toolsets.Button("VDDimStyles", "Dimensions", "", "Drawings\dim_style_32.png", "Drawings\dim_style_32.png", Tool.ToolSize.Large, "", True, True))
            g.Tools.Add(New Toolsets.Button("VDPointStyles", "Points", "", "Drawings\point_style_16.png", "Drawings\point_style_32.png", Tool.ToolSize.Large, "", True, True))
            g.Tools.Add(New Toolsets.Button("VDMultiLineStyles", "Multilines", "", "Drawings\Multiline_24.png", "Drawings\Multiline_24.png", Tool.ToolSize.Large, "", True, True))
            formatTab.Groups.Add(g)


            Dim editTab = New Toolsets.RibbonTab("TabEdit", "Edit", "pnlMainEditor", True)
            ts.Ribbon.Tabs.Insert(0, editTab)

            'Bitno može i ovako
            editTab.AddGroups(GetGroupBlocks(Tool.ToolSize.Medium, RibbonGroup.LayoutDirection.Vertical))

            g = New Toolsets.RibbonGroup("GroupModify", "Modify")
            ' Submenus under Modify are entered only when their own name is in the list, which is
            ' why parent and child names appear together in this filter.
            ToolFilter = {"Rotate", "Copy", "Erase", "Move", "Explode", "Mirror", "Scale", "Break", "Offset", "Extend", "Trim", "Fillet", "Stretch", "ClipImage", "Revision Cloud", "Divide", "Divide To Curves", "Chamfer", "Array Entities", "Rectangular Array", "Polar Array"}
            g.Tools.AddRange(GetToolsFromToolStrip(CType(statusStrip.Items("Modify"), ToolStripSplitButton), Tool.ToolSize.Large, ToolFilter))
            'Dodatni alati koji rade draw origijelni su iz GroupDrawing grupe. Ovako se može riješit pojedinacnih alata koji su u raznim 
            'drop downovima nalaze. Ili se prvo nade pozicija pa su naknadno insertaju
            ToolFilter = {"bhatch", "Pline To Mesh"}
            ' A second pass over the Draw split button appends its hatch and mesh entries to the
            ' same group, so this group mixes tools taken from two split buttons.
            g.Tools.AddRange(GetToolsFromToolStrip(CType(statusStrip.Items("Draw"), ToolStripSplitButton), Tool.ToolSize.Large, ToolFilter))
            editTab.Groups.Add(g)
            ' Purge has no "vd" prefix and no menu-item tag, so Action handles it locally after a
            ' yes/no confirmation.
            g = New Toolsets.RibbonGroup("GroupEditDocument", "")
            g.Tools.Add(New Toolsets.Button("Purge", Strings.LocalizedString("Purge"), Strings.LocalizedString("Tooltip_Purge"), "Common\clean_up_16.png", "Common\clean_up_32.png", Tool.ToolSize.Large, "", True, True))
            editTab.Groups.Add(g)

            Dim insertTab = New Toolsets.RibbonTab("TabInsert", "Insert", "pnlMainEditor", True)
            ts.Ribbon.Tabs.Insert(0, insertTab)

            ' Reuses the insert group, large and vertical. Its InsertDWG button runs the panel's
            ' own insertion with a cursor preview.
            insertTab.AddGroups(GetGroupInsert(Tool.ToolSize.Large, RibbonGroup.LayoutDirection.Vertical))

            g = New Toolsets.RibbonGroup("GroupText", "Text")
            ' Text tools come from Draw and the text edit tool from Modify, appended in that order
            ' into one group.
            ToolFilter = {"Text", "MultiText", "ArcText"}
            g.Tools.AddRange(GetToolsFromToolStrip(CType(statusStrip.Items("Draw"), ToolStripSplitButton), Tool.ToolSize.Large, ToolFilter))
            ToolFilter = {"Edit Text"}
            g.Tools.AddRange(GetToolsFromToolStrip(CType(statusStrip.Items("Modify"), ToolStripSplitButton), Tool.ToolSize.Large, ToolFilter))
            insertTab.Groups.Add(g)

            g = New Toolsets.RibbonGroup("GroupDimensions", "Dimensions")
            ' The Dimensions submenu under Draw is harvested without a filter, so every command it
            ' holds is added.
            g.Tools.AddRange(GetToolsFromToolStrip(CType(CType(statusStrip.Items("Draw"), ToolStripSplitButton).DropDownItems("Dimensions"), ToolStripMenuItem), Tool.ToolSize.Large))
            'Skracuje se naziv da bude 'Vertical', 'Horizontal', 'Aligned'... , umjesto 'Vertical Dimension', 'Horizontal Dimension', 'Aligned Dimension'...
            For Each t As Tool In g.Tools
                t.Caption = t.Caption.Replace(" Dimension", "")
            Next
            insertTab.Groups.Add(g)


            Dim tab3D = New Toolsets.RibbonTab("Tab3D", "3D", "pnlMainEditor", True)
            ts.Ribbon.Tabs.Insert(0, tab3D)

            g = New Toolsets.RibbonGroup("GroupView", "View")
            ' The View and Rendering groups read the same View 3D split button with different
            ' filters, and both use medium-sized tools.
            ToolFilter = {"Rotate 3D", "Views", "Top", "Bottom", "Left", "Right", "Front", "Back", "NE", "NW", "SE", "SW"}
            g.Tools.AddRange(GetToolsFromToolStrip(CType(statusStrip.Items("View 3D"), ToolStripSplitButton), Tool.ToolSize.Medium, ToolFilter))
            tab3D.Groups.Add(g)

            g = New Toolsets.RibbonGroup("GroupRendering", "Rendering")
            ToolFilter = {"Render", "Shade", "ShadeOn", "Hide", "Wire", "Wire 2D"}
            g.Tools.AddRange(GetToolsFromToolStrip(CType(statusStrip.Items("View 3D"), ToolStripSplitButton), Tool.ToolSize.Medium, ToolFilter))
            tab3D.Groups.Add(g)


            g = New Toolsets.RibbonGroup("Group3DGeometry", "3D Geometry")
            ToolFilter = {"3D Surfaces", "Box", "Cone", "Sphere", "Mesh", "Face", "Torus", "Add Section Clip"}
            g.Tools.AddRange(GetToolsFromToolStrip(CType(statusStrip.Items("Draw"), ToolStripSplitButton), Tool.ToolSize.Large, ToolFilter))
            tab3D.Groups.Add(g)

            g = New Toolsets.RibbonGroup("Group3DModify", "Modify")
            ToolFilter = {"3D Operations", "Cut Polyface", "Hide Edges", "Remove Faces", "Volume", "Slice", "Union", "Intersection", "Substraction", "Reverse Substraction", "Thickness", "Push/Pull"}
            g.Tools.AddRange(GetToolsFromToolStrip(CType(statusStrip.Items("Modify"), ToolStripSplitButton), Tool.ToolSize.Large, ToolFilter))
            ' GetTool finds the button by the menu item's name, and the harvested menu image is
            ' replaced with the panel's own icon at both sizes. If the filter stops producing a
            ' tool named Push/Pull, GetTool finds nothing and this line fails.
            g.GetTool("Push/Pull").IconLarge = Imaging.Utils.GetImage("Drawings\PushPull_24.png")
            g.GetTool("Push/Pull").IconSmall = Imaging.Utils.GetImage("Drawings\PushPull_24.png")
            tab3D.Groups.Add(g)


            'Localizacija alata
            For Each t As Tool In ts.GetTools(True, True, True)
                t.Tooltip = Strings.LocalizedString("Tooltip_" & t.Key)
            Next

            Return ts
        End Get
    End Property
    ''' <summary>
    ''' Entry point for a split button. Only direct children whose runtime type is exactly
    ''' ToolStripMenuItem are considered, so separators and other item types are skipped. A child is
    ''' passed on only when there is no filter or its name is in the filter.
    ''' </summary>
    Private Function GetToolsFromToolStrip(item As ToolStripSplitButton, size As Tool.ToolSize, Optional addOnly As String() = Nothing) As List(Of Tool)
        Dim tools As New List(Of Tool)
        For Each subitem As ToolStripItem In item.DropDown.Items
            If subitem.GetType Is GetType(ToolStripMenuItem) Then
                If addOnly Is Nothing OrElse Array.IndexOf(addOnly, subitem.Name) > -1 Then
                    tools.AddRange(GetToolsFromToolStrip(CType(subitem, ToolStripMenuItem), size, addOnly))
                End If
            End If
        Next

        Return tools
    End Function
    ''' <summary>
    ''' Recursive worker. It returns an empty list when the item's own name is filtered out,
    ''' descends into submenus, and turns each leaf into one button. The same filter is passed to
    ''' every level, so the names of nested items must all be listed.
    ''' </summary>
    Private Function GetToolsFromToolStrip(item As ToolStripMenuItem, size As Tool.ToolSize, Optional addOnly As String() = Nothing) As List(Of Tool)
        Dim tools As New List(Of Tool)

        If Not (addOnly Is Nothing OrElse Array.IndexOf(addOnly, item.Name) > -1) Then Return tools

        If item.HasDropDownItems Then
            For Each subitem As ToolStripMenuItem In item.DropDownItems
                If addOnly Is Nothing OrElse Array.IndexOf(addOnly, subitem.Name) > -1 Then
                    tools.AddRange(GetToolsFromToolStrip(subitem, size, addOnly))
                End If
            Next
        Else
            ' The key is the menu item's Name, and both caption and tooltip start as its Text. No
            ' icon paths are given because the images are taken from the menu item itself.
            Dim btn As New Toolsets.Button(item.Name, item.Text, item.Text, "", "", size, "", True, True)
            With btn
                .IconSmall = item.Image
                .IconLarge = item.Image
                ' Action detects the menu item stored in Tag and replays the command through
                ' PerformClick.
                .Tag = item
            End With

            tools.Add(btn)
        End If

        Return tools
    End Function

#End Region

#Region " new initialization "
    ''' <summary>
    ''' Strings and the export folder are set here, before Load, because ToolSet reads Strings when
    ''' it is first built. SetGlobalProperties is called on the control after the designer has
    ''' created it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Strings = New Localization.LocalizedStrings("Drawings\pnlDrawingEditor_" & Applications.Application.Current.Language)

        _DefaultExportFolder = Applications.Application.Current.Folders.MyDocumentsFolder
        Applications.WindowsForms.VdInit.SetGlobalProperties(vd)
    End Sub
    ''' <summary>
    ''' Show runs before InitializeVDrawControl, so the control is already displayed when the
    ''' document is zoomed to extents and redrawn.
    ''' </summary>
    Private Sub pnlDrawingEditor_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Show()
        InitializeVDrawControl()
    End Sub
    ''' <summary>
    ''' Configures the framed control once. The properties explorer is turned off, the menu bar is
    ''' shown only in the harvested-ribbon mode, snap, grid and ortho are switched off, and the
    ''' ribbon is then synced from the document.
    ''' </summary>
    Private Sub InitializeVDrawControl()
        'Spajanje vdraw eventova
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.PropertiesExplorer, False)
        vd.SetLayoutStyle(vdControls.vdFramedControl.LayoutStyle.MenuBar, UseVDrawToolset)

        If Document IsNot Nothing Then
            Document.SnapMode = False
            Document.GridMode = False
            Document.OrthoMode = False
            Document.OsnapModePreserve = True
            If UseVDrawToolset = False Then
                ' With the built-in ribbon the canvas is set to black on white. In menu-bar mode
                ' the control's palette is left as it is.
                Document.Palette.Forground = System.Drawing.Color.Black
                Document.Palette.Background = System.Drawing.Color.White
            End If
        End If

        Document.ZoomExtents()
        Document.Redraw(True)
        ' Text created afterwards starts with height 0.2 taken from the active text style.
        Document.ActiveTextStyle.Height = 0.2
        UpdateVDrawRibbonTools(False)
        ' The modify handler is attached only after the initial settings above, so those changes
        ' neither resync the ribbon nor raise DocumentChanged.
        AddHandler Document.OnAfterModifyObject, AddressOf vd_OnAfterModifyObject
        PromptTextLabel.AutoSize = True


    End Sub
#End Region


    ''' <summary>
    ''' Entry point for ribbon clicks. The stored tool state is updated first, so GetToolValue
    ''' returns the new value, which Action receives as its argument. Afterwards the object-snap
    ''' group is shown or hidden from VDOsnap's check state and the host is asked to repaint it. For
    ''' example, checking VDOsnap sends ("VDOsnap", value) to ToolsHandler and then makes
    ''' GroupVDrawOSnap visible.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ToolSet.UpdateToolState(ToolKey, e)

        Dim a = ToolSet.GetToolValue(ToolKey, e)
        Action(ToolKey, a)

        With ToolSet
            If CType(.GetTool("VDOsnap"), StateButton).Checked = True Then
                .GetGroup("GroupVDrawOSnap").Visible = True
            Else
                .GetGroup("GroupVDrawOSnap").Visible = False

            End If

            RaiseEvent UpdateVisualisedToolset(.GetGroup("GroupVDrawOSnap"), False)

        End With
    End Sub

#Region " VDraw "
    ''' <summary>
    ''' Copies the document's modes into the state buttons and never writes back to the document.
    ''' With lRaiseEvent False only the stored states change, which is how initial setup and
    ''' document loads call it. With True the host is also asked to repaint the settings and
    ''' object-snap groups.
    ''' </summary>
    Public Sub UpdateVDrawRibbonTools(lRaiseEvent As Boolean)

        With ToolSet
            CType(.GetTool("VDSnap"), StateButton).Checked = Document.SnapMode
            CType(.GetTool("VDGrid"), StateButton).Checked = Document.GridMode
            CType(.GetTool("VDOrtho"), StateButton).Checked = Document.OrthoMode
            ' VDOsnap is checked while bit 8192 of osnapMode is clear, so this bit works the
            ' opposite way from the per-mode bits below.
            CType(.GetTool("VDOsnap"), StateButton).Checked = Not ((CInt(Document.osnapMode) And 8192) <> 0)

            If CType(.GetTool("VDOsnap"), StateButton).Checked Then
                .GetGroup("GroupVDrawOSnap").Visible = True
            Else
                .GetGroup("GroupVDrawOSnap").Visible = False
            End If

            ' Each object-snap button mirrors one bit of osnapMode. For example, osnapMode = 67
            ' (64 + 2 + 1) checks EndPoint, MidPoint and Intersection and clears the others.
            ' Because bit 8192 is clear in that value, VDOsnap is also checked and the group is
            ' shown.
            CType(.GetTool("VDEndPoint"), StateButton).Checked = (CInt(Document.osnapMode) And 1) <> 0
            CType(.GetTool("VDMidPoint"), StateButton).Checked = (CInt(Document.osnapMode) And 2) <> 0
            CType(.GetTool("VDCenter"), StateButton).Checked = (CInt(Document.osnapMode) And 4) <> 0
            CType(.GetTool("VDApparentInt"), StateButton).Checked = (CInt(Document.osnapMode) And 1024) <> 0
            CType(.GetTool("VDInsertion"), StateButton).Checked = (CInt(Document.osnapMode) And 8) <> 0
            CType(.GetTool("VDPerpendicular"), StateButton).Checked = (CInt(Document.osnapMode) And 16) <> 0
            CType(.GetTool("VDNearest"), StateButton).Checked = (CInt(Document.osnapMode) And 32) <> 0
            CType(.GetTool("VDNode"), StateButton).Checked = (CInt(Document.osnapMode) And 128) <> 0
            CType(.GetTool("VDIntersection"), StateButton).Checked = (CInt(Document.osnapMode) And 64) <> 0
            CType(.GetTool("VDQuadrant"), StateButton).Checked = (CInt(Document.osnapMode) And 256) <> 0
            CType(.GetTool("VDTangent"), StateButton).Checked = (CInt(Document.osnapMode) And 512) <> 0

            If lRaiseEvent Then
                RaiseEvent UpdateVisualisedToolset(.GetGroup("GroupVDrawSettings"), False)
                RaiseEvent UpdateVisualisedToolset(.GetGroup("GroupVDrawOSnap"), False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Routes a command in one of three ways and always returns True. Keys starting with "vd" in
    ''' any letter case go to ToolsHandler with the document and argument, followed by a few local
    ''' clean-ups. Other keys that name a tool whose Tag is a menu item, meaning the harvested
    ''' tools, replay that menu item. Everything else is matched against a fixed list of local
    ''' commands, and unknown keys do nothing.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        If cmd.ToLowerInvariant.StartsWith("vd") Then
            ToolsHandler.VDrawToolAction(cmd, Document, arg)
            ' Only these three keys get follow-up work here; every other "vd" command relies on
            ' ToolsHandler alone.
            Select Case cmd.ToLowerInvariant
                Case "vderase"
                    Document.Selections.RemoveAll()
                    Document.Redraw(True)
                Case "vdgrid", "vdpointstyles"
                    Document.Redraw(True)
            End Select
        Else
            Dim T As Tool = ToolSet.GetTool(cmd)
            If T IsNot Nothing AndAlso TypeOf ToolSet.GetTool(cmd).Tag Is ToolStripMenuItem Then
                If vd.BaseControl.ActiveDocument IsNot Nothing Then
                    ' Any running command is cancelled and mouse capture is set and then released
                    ' before the click, the same sequence EndVDAction uses. The replayed menu
                    ' command therefore starts with no other command in progress.
                    vd.BaseControl.ActiveDocument.CommandAction.Cancel()
                    vd.BaseControl.ActiveDocument.ActionControl.Capture = True
                    vd.BaseControl.ActiveDocument.ActionControl.Capture = False
                    CType(T.Tag, System.Windows.Forms.ToolStripMenuItem).PerformClick()
                End If
            Else
                Select Case cmd.ToLowerInvariant
                    Case "purge"
                        ' Purge runs only after a Yes answer to the localized confirmation.
                        If MsgBox(Strings.LocalizedString("Msg_PurgeItems"), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                            Document.Purge()
                        End If
                    Case "drawopen"
                        ' Open and save-as are left entirely to the host. The result variable
                        ' exists only because the event parameter is ByRef and is not read
                        ' afterwards.
                        Dim nothing2 As Object = Nothing
                        RaiseEvent GenericEvent(Me, cmd, nothing2)
                    Case "drawsaveas"
                        Dim nothing2 As Object = Nothing
                        RaiseEvent GenericEvent(Me, cmd, nothing2)
                    ' drawprintsettings takes the same preview path but matches no case after the
                    ' dialog, so it only stores the accepted settings.
                    Case "drawprint", "drawprintsettings", "drawpdf", "drawdwg"
                        ExportDocument(cmd)
                    Case "insertdwg"
                        InsertDWG()

                    Case "clipcopy"
                        Global.VectorDraw.Professional.ActionUtilities.vdCommandAction.ClipCopyEx(Document)
                    Case "clipcut"
                        Global.VectorDraw.Professional.ActionUtilities.vdCommandAction.ClipCutEx(Document)
                    Case "clippaste"
                        Global.VectorDraw.Professional.ActionUtilities.vdCommandAction.ClipPasteEx(Document)
                End Select
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' DWG export skips the preview entirely. Every other command opens a print preview on the
    ''' current document and settings. After OK the settings are copied back and DocumentChanged is
    ''' raised, and then the preview's full document is printed or saved as PDF.
    ''' </summary>
    Private Sub ExportDocument(cmd As String)

        If cmd.ToLowerInvariant = "drawdwg" Then
            ExportDWG()
        Else
            ' The print flag passed to the preview is True for drawprint and drawprintsettings,
            ' because both contain "print", and False for drawpdf.
            Dim f = New frmPrintPreview(Document, PrintSettings, CType(1000, DUnit), Nothing, Nothing, False, True, Nothing, cmd.ToLowerInvariant.Contains("print"), True, True, True, "", True, "OK")

            ' On first use, defaults are applied: A4 landscape paper, a drawing area equal to the
            ' document's bounding box, and zero offsets. A bounding-box side that is not positive
            ' becomes 1; for example, a box 0 wide and 5 high gives a 1 by 5 area, so the settings
            ' never receive a zero size.
            If PrintSettings.NeverSetBefore Then
                Dim vdWidth = Paper.A4Landscape.Width_mm
                Dim vdHeight = Paper.A4Landscape.Height_mm
                Dim VdDocExtends = vdUtil.Documents.GetBoundingBox(Document, False)
                Dim vdPaperWidth = If(VdDocExtends.Width > 0, VdDocExtends.Width, 1)
                Dim vdPaperHeight = If(VdDocExtends.Height > 0, VdDocExtends.Height, 1)
                Dim vdPaperOffsetX As Double = 0
                Dim vdPaperOffsetY As Double = 0
                PrintSettings.SetDefaultValues("", vdWidth, vdHeight, vdPaperWidth, vdPaperHeight, vdPaperOffsetX, vdPaperOffsetY, 0.2)

            End If
            If f.Showdialog() = VelmeMex.Applications.WindowsForms.Printing.frmPrintPreview.Result.OK Then

                f.GripsVisible(False)
                ' The accepted values are copied into the panel's own settings object instead of
                ' assigning the preview's object to it. DocumentChanged then lets the host react
                ' to the stored settings.
                Reflection.CopyUtil.Copy(f.PrintSettings, PrintSettings)
                RaiseEvent DocumentChanged(Me, "", Document)

                Select Case cmd.ToLowerInvariant
                    Case "drawprint"

                        Dim pDialog As New PrintDialog
                        If pDialog.ShowDialog = DialogResult.OK Then
                            ' The wait cursor and DoEvents let the cursor change appear before the
                            ' print calls. Printing always uses landscape and the printer picked
                            ' in the dialog, and it prints the extents of the preview's full
                            ' document.
                            UseWaitCursor = True
                            System.Windows.Forms.Application.DoEvents()
                            f.FullDocument.ActiveLayOut.Printer.LandScape = True
                            f.FullDocument.ActiveLayOut.Printer.PrinterName = pDialog.PrinterSettings.PrinterName
                            f.FullDocument.ActiveLayOut.Printer.PrintExtents()
                            f.FullDocument.ActiveLayOut.Printer.PrintOut()
                            UseWaitCursor = False
                        End If

                    Case "drawpdf"

                        ' The host may replace the default name through GenericEvent, and the
                        ' resulting text becomes the suggested file name.
                        Dim DrawingName As Object = "Drawing"
                        RaiseEvent GenericEvent(Me, "GetDrawingName", DrawingName)

                        Dim Filter = "PDF Files (*.pdf)|*.pdf"
                        Dim suggestedFileName As String = DrawingName.ToString
                        Dim FullFileName As String = ""

                        ' Saves the preview's full document, not the editor's, with a PDF filter
                        ' in the dialog. OK offers to open the file, Abort reports an error, and
                        ' any other result does nothing.
                        Select Case vdUtil.Documents.SaveDocumentWithDialog(f.FullDocument, suggestedFileName, _DefaultExportFolder, Filter, CType(9, VelmeMex.Drawings.Constants.AutoCADVersions), FullFileName)
                            Case DialogResult.OK
                                If MsgBox(Strings.LocalizedString("Msg_CreatedSuccessfuly", vbCrLf & FullFileName & vbCrLf), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = vbYes Then
                                    Try
                                        ' Process.Start hands the file to the shell, which opens
                                        ' it with its associated program. Any failure is shown as
                                        ' a message and does not propagate.
                                        Process.Start(FullFileName)
                                    Catch ex As Exception
                                        MsgBox(Strings.LocalizedString("Msg_UnknownError", vbCrLf & suggestedFileName & vbCrLf), MsgBoxStyle.Critical)
                                    End Try
                                End If
                            Case DialogResult.Abort
                                MsgBox(Strings.LocalizedString("UnknownErrorCreate", vbCrLf & suggestedFileName & vbCrLf), MsgBoxStyle.Critical)
                        End Select

                End Select

            End If
            ' The preview form is disposed whether or not the dialog was confirmed.
            f.Dispose()

        End If


    End Sub

    ''' <summary>
    ''' Saves the editor's own document through the same save helper but with an empty filter. The
    ''' result handling matches the PDF case, except that success is only announced and no file is
    ''' opened.
    ''' </summary>
    Private Sub ExportDWG()
        Dim DrawingName As Object = "Drawing"
        RaiseEvent GenericEvent(Me, "GetDrawingName", DrawingName)

        Dim suggestedFileName As String = DrawingName.ToString
        Dim FullFileName As String = ""

        Select Case vdUtil.Documents.SaveDocumentWithDialog(Document, suggestedFileName, _DefaultExportFolder, "", CType(9, VelmeMex.Drawings.Constants.AutoCADVersions), FullFileName)
            Case DialogResult.OK
                MsgBox(Strings.LocalizedString("Msg_CreatedDWGSuccessfuly", vbCrLf & FullFileName & vbCrLf), MsgBoxStyle.Information)

            Case DialogResult.Abort
                MsgBox(Strings.LocalizedString("UnknownErrorCreate", vbCrLf & suggestedFileName & vbCrLf), MsgBoxStyle.Critical)
        End Select

    End Sub
    ''' <summary>
    ''' Inserts a DWG or DXF file as a block reference at a point the user picks. The file is first
    ''' exploded into figures that OnActionDraw shows at the cursor, and the preview is removed once
    ''' the pick returns. Only if a point came back is the file added as a block, inserted with
    ''' default attributes, and the attribute editor opened when the insert has attributes.
    ''' </summary>
    Private Sub InsertDWG()
        ' Temporary document component used only to explode the file for the preview. It is
        ' disposed at the end whether or not a file was chosen.
        Dim dc As New vdDocumentComponent

        Dim FullFilename As String = Applications.WindowsForms.Dialogs.SelectFile("DWG File", "", "DWG|*.dwg;*.dxf", "")

        ' A path that does not name an existing file skips the whole insertion.
        If IO.File.Exists(FullFilename) Then

            _ActionFigures = vdUtil.Documents.DocumentToExplodedFigures(dc.Document, FullFilename, Nothing, Nothing, False, True)

            ' The handler is attached only for the duration of the point pick. The figures are
            ' cleared and the handler removed right after it, so later actions draw no stale
            ' preview.
            AddHandler vd.BaseControl.ActionDraw, AddressOf OnActionDraw
            Dim P As gPoint = Nothing
            Dim lastPrompt = PromptTextLabel.Text
            PromptTextLabel.Text = "Insertion point:"
            ' Returns when the point prompt ends. The code treats P still being Nothing as no
            ' point chosen and inserts nothing.
            Call Document.ActionUtility.getUserPoint(P)
            _ActionFigures.Clear()
            RemoveHandler vd.BaseControl.ActionDraw, AddressOf OnActionDraw

            If P IsNot Nothing Then

                ' The block is loaded from the file again rather than built from the preview
                ' figures.
                Dim vdBlk As vdBlock = Document.Blocks.AddFromFile(FullFilename, True)
                vdBlk.SetUnRegisterDocument(Document)
                vdBlk.setDocumentDefaults()

                Dim vdIns As New vdInsert
                vdIns.SetUnRegisterDocument(Document)
                vdIns.setDocumentDefaults()
                vdIns.Block = vdBlk
                vdIns.InsertionPoint = P
                vdIns.CreateDefaultAttributes()
                Document.Model.Entities.AddItem(vdIns)

                Document.Redraw(True)

                ' The attribute dialog opens only when the new insert has at least one attribute
                ' after CreateDefaultAttributes.
                If vdIns.Attributes.Count > 0 Then
                    VectorDraw.Professional.Dialogs.EditAttribDialog.Show(Document, vdIns)
                End If

            End If

            ' The previous prompt text is restored whether or not a point was picked.
            PromptTextLabel.Text = lastPrompt
            Document.Redraw(True)

        End If
        dc.Dispose()
    End Sub

    ''' <summary>
    ''' Undo and redo from the host become "VDRedo" and "VDUndo" actions, which the "vd" prefix
    ''' sends to ToolsHandler.
    ''' </summary>
    Public Sub Redo() Implements IOverridesUndoRedo.Redo
        Action("VDRedo")
    End Sub

    Public Sub Undo() Implements IOverridesUndoRedo.Undo
        Action("VDUndo")
    End Sub


    ''' <summary>
    ''' Only keys pressed without modifiers are handled. F8 to F11 toggle ortho, object snap, snap
    ''' and grid by sending the opposite of the button's current check state, then re-read the
    ''' document so the buttons show what actually changed. For example, with VDGrid unchecked, F11
    ''' sends ("VDGrid", True) and then sets the button from Document.GridMode.
    ''' </summary>
    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke
        If Not lAlt And Not lCtrl And Not lShift Then
            Select Case KeyCode
                Case Windows.Forms.Keys.F8
                    Action("VDOrtho", Not CType(ToolSet.GetTool("VDOrtho"), StateButton).Checked)
                    UpdateVDrawRibbonTools(True)
                Case Windows.Forms.Keys.F9
                    Action("VDOsnap", Not CType(ToolSet.GetTool("VDOsnap"), StateButton).Checked)
                    UpdateVDrawRibbonTools(True)
                Case Windows.Forms.Keys.F10
                    Action("VDSnap", Not CType(ToolSet.GetTool("VDSnap"), StateButton).Checked)
                    UpdateVDrawRibbonTools(True)
                Case Windows.Forms.Keys.F11
                    Action("VDGrid", Not CType(ToolSet.GetTool("VDGrid"), StateButton).Checked)
                    UpdateVDrawRibbonTools(True)
                Case Windows.Forms.Keys.Delete
                    ' Delete marks every figure in every selection set as deleted instead of
                    ' removing it from the entity list, then empties the selections and redraws.
                    ' With no selection the key is ignored.
                    If Document IsNot Nothing AndAlso Document.Selections.Count > 0 Then
                        For Each selection As vdSelection In Document.Selections
                            For Each fig As vdFigure In selection
                                fig.Deleted = True
                            Next
                        Next
                        Document.Selections.RemoveAll()
                        Document.Redraw(True)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Cancels the running command, then sets and clears the action control's capture. Any
    ''' exception is swallowed, so a failure here never reaches the Document setter or the
    ''' visibility handler that call it.
    ''' </summary>
    Public Sub EndVDAction() Implements IPanelWithVdraw.EndVDAction
        Try
            If vd.BaseControl.ActiveDocument IsNot Nothing Then
                vd.BaseControl.ActiveDocument.CommandAction.Cancel()
                vd.BaseControl.ActiveDocument.ActionControl.Capture = True
                vd.BaseControl.ActiveDocument.ActionControl.Capture = False
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' NewString is the coordinate text already formatted by the control and is shown as given.
    ''' </summary>
    ''' <summary>
    ''' While a block is being placed, draws the preview figures (_ActionFigures, as read from the
    ''' block's file with its base at the origin) moved to the cursor.
    ''' </summary>
    Private Sub OnActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean)
        ' Only an action-manager argument is used. Anything else, or an empty preview list, draws
        ' nothing.
        Dim act = TryCast(action, VectorDraw.Professional.Actions.ActionManager)
        If act Is Nothing OrElse _ActionFigures Is Nothing OrElse _ActionFigures.Count = 0 Then Exit Sub
        Dim m As New VectorDraw.Geometry.Matrix
        ' The translation is the cursor's ortho point. For example, a preview figure with a vertex
        ' at (1, 1, 0) and an ortho point of (10, 5, 0) is drawn with that vertex at (11, 6, 0).
        m.TranslateMatrix(act.OrthoPoint.x, act.OrthoPoint.y, act.OrthoPoint.z)
        For Each f In _ActionFigures
            ' The transform is applied to the result of Clone, not to the stored figure, so this
            ' method does not move the list's figures.
            Dim moved = TryCast(f.Clone(Document), vdFigure)
            If moved Is Nothing Then Continue For
            moved.Transformby(m)
            moved.Draw(act.Render)
        Next
    End Sub

    Private Sub vd_ChangeCoord(stype As Short, x As Double, y As Double, z As Double, ByRef NewString As String) Handles vd.ChangeCoord
        labelSymbolCoords.Text = NewString
    End Sub

    ''' <summary>
    ''' While True, vd_OnAfterModifyObject returns at once, so document changes neither resync the
    ''' ribbon nor raise DocumentChanged.
    ''' </summary>
    Dim lChangeByCode As Boolean = False
    ''' <summary>
    ''' Attached to the document in InitializeVDrawControl. Each change resyncs the buttons with
    ''' ribbon events raised, so mode changes made through the control's own commands show up on the
    ''' ribbon. The host then receives DocumentChanged with the original sender and property name.
    ''' </summary>
    Private Sub vd_OnAfterModifyObject(ByVal sender As Object, ByVal propertyname As String)
        If lChangeByCode Then Exit Sub
        UpdateVDrawRibbonTools(True)
        RaiseEvent DocumentChanged(sender, propertyname, Document)
    End Sub

    ''' <summary>
    ''' Hiding the panel cancels any command still running in the control.
    ''' </summary>
    Private Sub pnlDrawingEditor_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            EndVDAction()
        End If

    End Sub

#End Region


End Class
End Namespace
