' Builds the ribbon tab that the 2D editor shows, holding export commands, drawing and zoom tools,
' grid and snap toggles, and floor-plan controls, plus a view group and an architectural tools
' group taken from other members of the class. Most toggles and value tools take their starting
' state from `_Building` at build time and carry a binding to a property path under the object
' name "Building", so `_Building` and its active floor must already exist when the method runs.
' Once the toolset is built, any group or tool whose lowercased key maps to True in
' `_ExtraTools.ToolProperties` is hidden. A debug group is then appended when a debugger is
' attached, followed by any extra groups that `_ExtraTools` supplies.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Settings
Imports VelmeMex.Commands
Imports VelmeMex.Commands.CommandType
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Geometry.Shapes
Imports VelmeMex.Licensing
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.CommandLine
Imports VelmeMex.WindowsForms.Toolsets


Namespace UI


    Partial Public NotInheritable Class Editor2D
        Implements IReceivesActions
        Implements IHasToolSet
        Implements Undo.IDataChanger
        Implements IRaisesGenericEvent
        Implements IHasHelp


        ''' <summary>
        ''' Stores the result in `_toolset`, so anything that reads `_toolset` must run after this
        ''' method; `_ExtraTools` must also be set first, because both its `ToolProperties` lookup
        ''' and its `ExtraEditor2DTools` are read here.
        ''' </summary>
        Private Sub InitializeToolset()

            ' The export group is created with an empty caption, unlike the other groups, which
            ' get a localized caption.
            Dim grpExport As New WindowsForms.Toolsets.RibbonGroup("GroupExport", "")
            Dim btnPrint As New Button("sPrint", "", _Strings.LocalizedString("PrintFloorPlan"), "Common\print_16.png", "Common\print_16.png", Tool.ToolSize.Medium)

            ' The popup starts with the PDF, DWG-with-form and DWG buttons; a drawing-export entry
            ' is appended only under the license check below.
            Dim popExportPDF As New PopupMenu("PopExport, ", "", _Strings.LocalizedString("ExportToPDFOrDWG"), "Common\export_save_16.png", "Common\export_save_16.png", Tool.ToolSize.Medium)
            Dim btnModificationHistory As New Button("ModificationHistory", "", _Strings.LocalizedString("ModificationHistory"), "Common\table_16.png", "Common\table_16.png", Tool.ToolSize.Medium)
            Dim btnPDF As New Button("PDF", _Strings.LocalizedString("ExportToPDF"), _Strings.LocalizedString("ExportToPDF_Tooltip"), "Common\pdf.png", "Common\pdf.png", Tool.ToolSize.Medium)
            Dim btnDWGWithForm As New Button("DWGWithForm", _Strings.LocalizedString("ExportToDWGWithForm"), _Strings.LocalizedString("ExportToDWGWithForm_Tooltip"), "Common\dwg.png", "Common\dwg.png", Tool.ToolSize.Medium)
            Dim btnDWG As New Button("DWG", _Strings.LocalizedString("ExportToDWG"), _Strings.LocalizedString("ExportToDWG_Tooltip"), "Common\dwg.png", "Common\dwg.png", Tool.ToolSize.Medium)
            popExportPDF.Tools.Add(btnPDF)
            popExportPDF.Tools.Add(btnDWGWithForm)
            popExportPDF.Tools.Add(btnDWG)
            Dim btnExportToDrawing As Button
            ' Without the drawing-editor license, `btnExportToDrawing` stays Nothing and nothing
            ' is added, so the popup ends up with exactly three entries.
            If License.Instance.Restrictions.HasDrawingEditor Then
                btnExportToDrawing = New Button("ToDrawing", _Strings.LocalizedString("ExportToDrawing"), _Strings.LocalizedString("ExportToDrawing_Tooltip"), "Drawings\drawing_16.png", "Drawings\drawing_16.png", Tool.ToolSize.Medium)
                popExportPDF.Tools.Add(btnExportToDrawing)
            End If

            grpExport.Tools.Add(btnPrint)
            grpExport.Tools.Add(popExportPDF)
            grpExport.Tools.Add(btnModificationHistory)

            Dim grpGeometries As New WindowsForms.Toolsets.RibbonGroup("GroupGeneralTools", _Strings.LocalizedString("GroupGeneralTools"))

            ' The select arrow starts checked, so the editor opens with selection as the active
            ' tool.
            Dim select_tool As New StateButton("ArrowTool", "", _Strings.LocalizedString("Select"), "Cursors\black_arrow_16.png", "Cursors\black_arrow_16.png", Tool.ToolSize.Medium)
            select_tool.Checked = True
            grpGeometries.AddTool(select_tool)

            ' Every zoom option shares the option group name "ZoomTools", which ties the five
            ' modes together under one popup.
            Dim popupZoomTool As New PopupMenu("ZoomTool", "", _Strings.LocalizedString("ZoomExtends"), "Drawings\zoom_extends_16.png", "", Tool.ToolSize.Medium)
            popupZoomTool.Style = PopupMenu.DropDownStyle.PopupMenuStyle
            popupZoomTool.Tools.Add(New OptionButton("ZoomExtends", _Strings.LocalizedString("ZoomExtends"), "", "Drawings\zoom_extends_16.png", "", "ZoomTools"))
            popupZoomTool.Tools.Add(New OptionButton("ZoomWindow", _Strings.LocalizedString("ZoomWindow"), "", "Drawings\zoom_window_16.png", "", "ZoomTools"))
            popupZoomTool.Tools.Add(New OptionButton("ZoomIn", _Strings.LocalizedString("ZoomIn"), "", "Drawings\zoom-in-16.png", "", "ZoomTools"))
            popupZoomTool.Tools.Add(New OptionButton("ZoomOut", _Strings.LocalizedString("ZoomOut"), "", "Drawings\zoom-out-16.png", "", "ZoomTools"))
            popupZoomTool.Tools.Add(New OptionButton("Pan", _Strings.LocalizedString("Pan"), "", "Drawings\pan_16.png", "", "ZoomTools"))

            ' This is a plain button rather than an option, so it sits outside the "ZoomTools"
            ' group; its caption comes from an English/Greek pair instead of the `_Strings`
            ' resources.
            popupZoomTool.Tools.Add(New Button("SelectAndFocusElementByName_2D", SimpleLocalization.L("Select and focus by name", "Επιλογή και εστίαση με όνομα"), "", "Drawings\zoom-focus-element-16.png", "Drawings\zoom-focus-element-32.png", Tool.ToolSize.Small))

            ' Index 0 is "ZoomExtends", the first option added above; it is checked and also
            ' stored in `Tag`, so the popup starts out representing that tool. Reordering the adds
            ' changes which tool is the default.
            CType(popupZoomTool.Tools(0), OptionButton).Checked = True
            popupZoomTool.Tag = popupZoomTool.Tools(0)
            grpGeometries.AddTool(popupZoomTool)

            grpGeometries.AddTool(New StateButton("TextTool", "", _Strings.LocalizedString("Text"), "Drawings\text_16.png", "Drawings\text_16.png", Tool.ToolSize.Medium))
            grpGeometries.AddTool(New StateButton("AnnotationTool", "", _Strings.LocalizedString("Annotation"), "Architectural\annotation_16.png", "Architectural\annotation_16.png", Tool.ToolSize.Medium))
            grpGeometries.AddTool(New StateButton("DimensionTool", "", _Strings.LocalizedString("Dimension"), "Architectural\dimension_16.png", "Architectural\dimension_16.png", Tool.ToolSize.Medium))

            Dim popupGeomTool As New PopupMenu("GeometryTool", "", _Strings.LocalizedString("Rectangle"), "Architectural\rect_16.png", "", Tool.ToolSize.Medium)
            popupGeomTool.Style = PopupMenu.DropDownStyle.PopupMenuStyle

            ' Rectangle is the only geometry option given the longer constructor, with a trailing
            ' True argument; it is first in the list, so it also becomes the popup's `Tag` below.
            popupGeomTool.Tools.Add(New OptionButton("RectangleTool", _Strings.LocalizedString("Rectangle"), "", "Architectural\rect_16.png", "Architectural\rect_16.png", "GeomTools", Tool.ToolSize.Small, "", Nothing, True))
            popupGeomTool.Tools.Add(New OptionButton("PolylineTool", _Strings.LocalizedString("Polyline"), "", "Architectural\pline_16.png", "Architectural\pline_16.png", "GeomTools"))
            popupGeomTool.Tools.Add(New OptionButton("CircleTool", _Strings.LocalizedString("Circle"), "", "Architectural\circle_16.png", "Architectural\circle_16.png", "GeomTools"))
            ' Unlike the zoom popup, no option is explicitly set to Checked here; only `Tag` is
            ' pointed at the first tool.
            popupGeomTool.Tag = popupGeomTool.Tools(0)
            grpGeometries.AddTool(popupGeomTool)

            ' Set after all tools have been added, so the whole general-tools group is laid out
            ' vertically.
            grpGeometries.ToolsLayoutDirection = WindowsForms.Toolsets.RibbonGroup.LayoutDirection.Vertical


            Dim grpSnapGrid As New WindowsForms.Toolsets.RibbonGroup("GroupSnap", _Strings.LocalizedString("Grid"))
            ' The last constructor argument seeds the checked state from the active floor.
            ' `BindingObjectName` plus `BindingProperty` then name the dotted path
            ' "ActiveFloor.GridVisible" under "Building", the same pattern every bound tool below
            ' follows.
            Dim b As New StateButton("Grid", _Strings.LocalizedString("Grid"), _Strings.LocalizedString("Grid"), "Drawings\grid_16.png", "Drawings\grid_16.png", Tool.ToolSize.Small, "SnapButtonGroup1", Nothing, _Building.ActiveFloor.GridVisible)
            b.BindingObjectName = "Building"
            b.BindingProperty = "ActiveFloor.GridVisible"
            grpSnapGrid.Tools.Add(b)

            ' `orthoSnap` is reused for five buttons. Each instance is added to the group before
            ' the variable is reassigned, so the group keeps all of them.
            Dim orthoSnap As StateButton = New StateButton("SnapToRulers", _Strings.LocalizedString("SnapToRulers"), _Strings.LocalizedString("SnapToRulers"), "Drawings\snap_ortho_16.png", "Drawings\snap_ortho_16.png", Tool.ToolSize.Small, "SnapButtonGroup1", Nothing, _Building.SnapSettings.SnapToRulers)
            orthoSnap.BindingObjectName = "Building"
            orthoSnap.BindingProperty = "SnapSettings.SnapToRulers"
            grpSnapGrid.AddTool(orthoSnap)

            orthoSnap = New StateButton("Ortho", _Strings.LocalizedString("Ortho"), _Strings.LocalizedString("Ortho"), "Drawings\ortho_16.png", "Drawings\ortho_16.png", Tool.ToolSize.Small, "SnapButtonGroup1", Nothing, _Building.SnapSettings.Ortho)
            orthoSnap.BindingObjectName = "Building"
            orthoSnap.BindingProperty = "SnapSettings.Ortho"
            grpSnapGrid.AddTool(orthoSnap)

            orthoSnap = New StateButton("SnapToObjects", _Strings.LocalizedString("SnapToObjects"), _Strings.LocalizedString("SnapToObjects"), "Drawings\wall_magnet_16.png", "Drawings\wall_magnet_16.png", Tool.ToolSize.Small, "SnapButtonGroup1", Nothing, _Building.SnapSettings.SnapToObjects)
            orthoSnap.BindingObjectName = "Building"
            orthoSnap.BindingProperty = "SnapSettings.SnapToObjects"
            grpSnapGrid.AddTool(orthoSnap)

            orthoSnap = New StateButton("SnapToFloorPlan", _Strings.LocalizedString("SnapToFloorPlan"), _Strings.LocalizedString("SnapToFloorPlan"), "Drawings\ground_plan_magnet_16.png", "Drawings\ground_plan_magnet_16.png", Tool.ToolSize.Small, "SnapButtonGroup1", Nothing, _Building.SnapSettings.SnapToFloorPlan)
            orthoSnap.BindingObjectName = "Building"
            orthoSnap.BindingProperty = "SnapSettings.SnapToFloorPlan"
            grpSnapGrid.AddTool(orthoSnap)


            ' Snap-to-grid sits in "SnapButtonGroup2", the same button group the step combobox
            ' joins below, while the other four snap toggles share "SnapButtonGroup1".
            orthoSnap = New StateButton("SnapToGrid", _Strings.LocalizedString("SnapToGrid"), _Strings.LocalizedString("SnapToGrid"), "Drawings\snap_dots_16.png", "Drawings\snap_dots_16.png", Tool.ToolSize.Small, "SnapButtonGroup2", Nothing, _Building.SnapSettings.SnapToGrid)
            orthoSnap.BindingObjectName = "Building"
            orthoSnap.BindingProperty = "SnapSettings.SnapToGrid"
            grpSnapGrid.AddTool(orthoSnap)

            ' The item values are grid steps in metres, matching their labels; for example, 0.5 is
            ' shown as "50cm" and 0.01 as "1cm". The trailing 85 is passed as the combobox's size
            ' argument.
            Dim cmbSnapGrid As Combobox = New WindowsForms.Toolsets.Combobox("SnapStep", Combobox.ComboboxStyle.DropDown, 85)
            cmbSnapGrid.ButtonGroup = "SnapButtonGroup2"
            cmbSnapGrid.Items.Add(New Global.VelmeMex.WindowsForms.Toolsets.ComboboxItem(1, "1m", ""))
            cmbSnapGrid.Items.Add(New Global.VelmeMex.WindowsForms.Toolsets.ComboboxItem(0.5, "50cm", ""))
            cmbSnapGrid.Items.Add(New Global.VelmeMex.WindowsForms.Toolsets.ComboboxItem(0.1, "10cm", ""))
            cmbSnapGrid.Items.Add(New Global.VelmeMex.WindowsForms.Toolsets.ComboboxItem(0.01, "1cm", ""))
            ' Enabled is taken once from `SnapToGrid` at build time, and the current `GridStep`
            ' becomes the shown value; for example, a step of 0.1 selects the "10cm" entry.
            cmbSnapGrid.Enabled = _Building.SnapSettings.SnapToGrid
            cmbSnapGrid.Value = _Building.SnapSettings.GridStep
            cmbSnapGrid.BindingObjectName = "Building"
            cmbSnapGrid.BindingProperty = "SnapSettings.GridStep"
            grpSnapGrid.AddTool(cmbSnapGrid)

            Dim grpLevelAreaControls As New WindowsForms.Toolsets.RibbonGroup("GroupFloorPlan", _Strings.LocalizedString("FloorPlan"))

            ' This is the only large tool in the group, using the 32-pixel image; its checked
            ' state starts from the active floor's `FloorPlanVisible`.
            Dim tFloorPlan As StateButton = New StateButton("FloorPlan", _Strings.LocalizedString("FloorPlan"), _Strings.LocalizedString("FloorPlan_Tooltip"), "Levels\ground_plan_16.png", "Levels\ground_plan_32.png", Tool.ToolSize.Large, "", Nothing, _Building.ActiveFloor.FloorPlanVisible)
            tFloorPlan.BindingObjectName = "Building"
            tFloorPlan.BindingProperty = "ActiveFloor.FloorPlanVisible"

            grpLevelAreaControls.AddTool(tFloorPlan)
            Dim btnImportBuildingModel As New Button("ImportBuildingModel", "", _Strings.LocalizedString("ImportBuildingModel"), "Levels\ground_plan_import_16.png", "Levels\ground_plan_import_32.png", Tool.ToolSize.Medium)
            ' "LA" is shared by the import, colour and remove tools that follow, while the
            ' floor-below, floor-above and opacity tools use "FL".
            btnImportBuildingModel.ButtonGroup = "LA"

            grpLevelAreaControls.AddTool(btnImportBuildingModel)

            ' `Color.Orange` is passed into the picker's constructor. The picker is enabled only
            ' when the active floor already has a floor plan, and is bound to that floor's
            ' `FloorPlanColor`.
            Dim btnFloorPlanColor As New PopupColorPicker("FloorPlanColor", "", _Strings.LocalizedString("FloorPlanColor"), "Levels\floor_color_16.png", "Levels\floor_color_16.png", "", Color.Orange)
            btnFloorPlanColor.ButtonGroup = "LA"
            btnFloorPlanColor.Enabled = _Building.ActiveFloor.HasFloorPlan
            btnFloorPlanColor.BindingObjectName = "Building"
            btnFloorPlanColor.BindingProperty = "ActiveFloor.FloorPlanColor"
            grpLevelAreaControls.AddTool(btnFloorPlanColor)

            ' Here `HasFloorPlan` is passed into the constructor, and the button is also bound to
            ' the same property path, unlike the colour picker, which sets `Enabled` directly.
            Dim btnFloorPlanRemove As New Button("RemoveFloorPlan", "", _Strings.LocalizedString("RemoveFloorPlan"), "Levels\ground_plan_delete_16.png", "Levels\ground_plan_delete_16.png", Tool.ToolSize.Medium, "", _Building.ActiveFloor.HasFloorPlan)
            btnFloorPlanRemove.ButtonGroup = "LA"
            btnFloorPlanRemove.BindingObjectName = "Building"
            btnFloorPlanRemove.BindingProperty = "ActiveFloor.HasFloorPlan"
            grpLevelAreaControls.AddTool(btnFloorPlanRemove)


            ' The checked state comes from `ShowFloorBelow`, but the enabled state comes from
            ' `HasFloorBelow`, so on a lowest floor the toggle is shown disabled. Enabled is read
            ' only here, at build time.
            Dim btnFloorBelow As StateButton = New StateButton("FloorBelow", "", _Strings.LocalizedString("FloorBelow"), "Levels\floor_below_16.png", "Levels\floor_below_16.png", Tool.ToolSize.Medium, "", Nothing, _Building.ActiveFloor.ShowFloorBelow)
            btnFloorBelow.ButtonGroup = "FL"
            btnFloorBelow.Enabled = _Building.ActiveFloor.HasFloorBelow
            btnFloorBelow.BindingObjectName = "Building"
            btnFloorBelow.BindingProperty = "ActiveFloor.ShowFloorBelow"
            grpLevelAreaControls.AddTool(btnFloorBelow)

            ' Mirrors the floor-below toggle: it is checked from `ShowFloorAbove` and enabled only
            ' when `HasFloorAbove` holds at build time.
            Dim btnFloorAbove As StateButton = New StateButton("FloorAbove", "", _Strings.LocalizedString("FloorAbove"), "Levels\floor_above_16.png", "Levels\floor_above_16.png", Tool.ToolSize.Medium, "", Nothing, _Building.ActiveFloor.ShowFloorAbove)
            btnFloorAbove.ButtonGroup = "FL"
            btnFloorAbove.Enabled = _Building.ActiveFloor.HasFloorAbove
            btnFloorAbove.BindingObjectName = "Building"
            btnFloorAbove.BindingProperty = "ActiveFloor.ShowFloorAbove"
            grpLevelAreaControls.AddTool(btnFloorAbove)

            ' Caption and tooltip for the opacity button come from English/Greek pairs rather than
            ' `_Strings` keys.
            Dim l1 As String = SimpleLocalization.L("Edit opacity", "Παραμετροποίηση διαφάνειας")
            Dim l2 As String = SimpleLocalization.L("Set the opacity percent for each type of elements", "Δώστε βαθμό αδιαφάνειας για κάθε τύπο στοιχείων")
            grpLevelAreaControls.AddTool(New Button("EditOpacity2D", l1, l2, "common\eye16.png", "common\eye16.png", Tool.ToolSize.Small, "FL"))


            ' `GetViewGroup` and `GetArchToolsGroup` are other members of the class; the array
            ' order here is the order in which the groups are handed to `Toolset.GetToolset`.
            Dim groups() As RibbonGroup = {GetViewGroup,
                    grpExport,
                   grpSnapGrid, grpLevelAreaControls,
                       grpGeometries, GetArchToolsGroup()}
            _toolset = Toolset.GetToolset("TabModel", _Strings.LocalizedString("BuildingModel"), "", groups)

            ' Keys are lowercased before the lookup, so `_ExtraTools.ToolProperties` is consulted
            ' with lowercase keys; a True value hides the group.
            For Each grp As RibbonGroup In _toolset.RibbonGroups
                grp.Visible = Not _ExtraTools.ToolProperties(grp.Key.ToLowerInvariant)
            Next
            ' The same True-means-hidden lookup is repeated for the tools returned by
            ' `GetTools(True, True, True)`.
            For Each tl As Tool In _toolset.GetTools(True, True, True)
                tl.Visible = Not _ExtraTools.ToolProperties(tl.Key.ToLowerInvariant)
            Next
            ' The debug group is added to the first tab after both visibility loops have run, so
            ' `_ExtraTools.ToolProperties` never hides it.
            If Debugger.IsAttached Then
                Dim dbg As New RibbonGroup("Debug", "Debug")
                dbg.Tools.Add(New StateButton("AddElementNames", "", "Add element names", "drawings\bounding_box_16.png", "drawings\bounding_box_16.png", Tool.ToolSize.Medium))
                dbg.Tools.Add(New StateButton("DebugBoundingBoxes", "", "Show/hide bounding boxes", "drawings\bounding_box_16.png", "drawings\bounding_box_16.png", Tool.ToolSize.Medium))
                dbg.Tools.Add(New StateButton("RecordActions", "", "Records the actions performed in the 2D editor", "common\record_16.png", "common\record_16.png", Tool.ToolSize.Small))
                dbg.Tools.Add(New Button("RecordBuildingSnapshot", "", "Records a building snapshot", "common\camera_16.png", "common\camera_16.png", Tool.ToolSize.Small))
                dbg.Tools.Add(New Button("BuildingTree", "", "Show building tree", "common\treeview_16.png", "common\treeview_16.png", Tool.ToolSize.Medium))
                dbg.Tools.Add(New StateButton("VDGrid", "", "Show vdraw property grid", "common\checklist_16.png", "common\checklist_16.png", Tool.ToolSize.Small))
                dbg.Tools.Add(New Button("SketchAll3D", "3D", "Sketch all 3D", "", "", Tool.ToolSize.Normal))
                dbg.Tools.Add(New Button("ShowRoomGraph", "", "ShowRoomGraph", "common\cube_16.png", "common\cube_16.png", Tool.ToolSize.Normal))
                dbg.Tools.Add(New Button("AppSpecificDebugAction", "", "Runs an app specific debug action", "common\bug_16.png", "common\bug_16.png", Tool.ToolSize.Small))
                ' Appending to `Tabs(0)` places the debug group after the six groups passed to
                ' `GetToolset`.
                _toolset.Ribbon.Tabs(0).Groups.Add(dbg)
            End If
            ' Extra groups are appended last, after the debug group when there is one, and they
            ' also bypass the visibility loops above.
            If _ExtraTools.ExtraEditor2DTools IsNot Nothing Then
                _toolset.Ribbon.Tabs(0).Groups.AddRange(_ExtraTools.ExtraEditor2DTools)
            End If
        End Sub

    End Class
End Namespace
