' Shows a building in a VectorDraw 3D view. Each visible element becomes a sketch, a group of
' figures added to the document model and tracked in _Sketches. Sketches are deleted and rebuilt
' when elements are added, removed, modified or selected, or when view settings change. Commands
' reach the view from a bottom toolstrip, a context menu and a ribbon Toolset built here, and from
' callers through Action and UpdateMyToolset, which also pass commands on to the extra editing
' tools. Camera, render mode and display toggles are kept in the building's ViewSettings, while
' _ChangeByCode stops handlers from reacting to check changes made by code when toolstrip and
' ribbon are synced.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings.Entities.v1
Imports VelmeMex.vdUtil
Imports VelmeMex.Drawings.Extensions
Imports VelmeMex.Architectural.Solar
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Layers
Imports VelmeMex.Drawings.Currencies
Imports VelmeMex.Drawings.Layouts
Imports VelmeMex.Drawings.Blocks
Imports VelmeMex.Drawings.Extensions.v1
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.IO
Imports VelmeMex.Drawings.Constants
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.Components
Imports VelmeMex.Drawings.Views
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Drawings.UI
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Undo
Imports VelmeMex.Localization
Imports VelmeMex.Debugging
Imports VelmeMex.Math
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.Undo.Architectural
Imports VelmeMex.WindowsForms
Imports VelmeMex.TSystem
Imports VectorDraw.Professional.Control
Imports VectorDraw.Render
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization


Namespace UI

    ''' <summary>
    ''' Implements the action, generic-event, toolset and data-change interfaces, so a host can send
    ''' commands and key strokes here, receive ribbon and data-change notifications, and show this
    ''' class's Toolset as a ribbon tab.
    ''' </summary>
    Public NotInheritable Class Viewer3D
        Implements IReceivesActions
        Implements IRaisesGenericEvent
        Implements IHasToolSet
        Implements IDataChanger

        ''' <summary>
        ''' Raised by vdMouseUp with a one-element list after a left-click picks an unlocked,
        ''' non-floor-plan element in the 3D view.
        ''' </summary>
        Public Event UpdatePropertyGrid(Selection As List(Of Element))

        ''' <summary>
        ''' Raised only from Action, for both select-and-focus command names, always with the name
        ''' "SelectAndFocusElementByName_3D" and no argument, so a host handles the lookup.
        ''' </summary>
        Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
        ''' <summary>
        ''' Raised with Nothing and Me after a view action ends, after a view-type resketch, after
        ''' the grid toggle and after each predefined view, so the host knows the stored view
        ''' settings changed.
        ''' </summary>
        Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
        ''' <summary>
        ''' Raised after code changes the state of a ribbon tool or group, so the host can refresh
        ''' how that tool or group is shown.
        ''' </summary>
        Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
        Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
        Private Event DeleteRibbonGroup As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
        Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool

#Region "Members"

        ''' <summary>
        ''' Guard flag. It is set to True around code that changes Checked on toolstrip buttons, so
        ''' CheckOnClick and CheckAutoZoom_CheckChanged return at once instead of writing settings
        ''' back or causing a second resketch.
        ''' </summary>
        Private _ChangeByCode As Boolean = False


        ''' <summary>
        ''' Ribbon tools built in InitializeToolset and looked up by key throughout. The casts of
        ''' GetTool results assume each key exists and has the tool type used at that point.
        ''' </summary>
        Private WithEvents _toolset As Toolset


        ''' <summary>
        ''' Supplies the elements, rooms, floors and ViewSettings that everything here reads and
        ''' writes. Its event subscriptions are attached in the constructor and moved to a new
        ''' building by SetBuilding.
        ''' </summary>
        Private _Building As Building

        ''' <summary>
        ''' Supplies extension sketches, element groupings, extra ribbon groups and tool disabling.
        ''' It also receives every command passed to Action, and the tool updates whose keys are in
        ''' _ExtraToolsCommandSet.
        ''' </summary>
        Private _ExtraTools As Tools.IEditingTools

        ''' <summary>
        ''' Created in InitiateVDraw. Outside unit tests its ActiveDocument is what the Document
        ''' property returns, so it must exist before any code touches Document.
        ''' </summary>
        Private _vd As VectorDrawBaseControl
        ''' <summary>
        ''' Created only when UnitTestsUtil.InUnitTests is true, in InitializeVdDocument. In that
        ''' case the Document property returns its Document instead of the control's.
        ''' </summary>
        Private dc As vdDocumentComponent


        Private _StatusLabel As System.Windows.Forms.Label

        ''' <summary>
        ''' One sketch per sketched element, matched to its element by reference. Sketch adds
        ''' entries, DeleteSketch removes one, and SketchAll clears the list along with every model
        ''' entity. Each entry's figures are in Document.Model.Entities, and mouse picks are mapped
        ''' back to elements through this list.
        ''' </summary>
        Private _Sketches As New List(Of Sketches.Sketch)

        ''' <summary>
        ''' Elements drawn in their selected style. Sketch reads this through IsSelected when it
        ''' builds a sketch, so any change to this list only shows after the affected elements are
        ''' sketched again.
        ''' </summary>
        Public Property Selected As New List(Of Element)

        ''' <summary>
        ''' When False, BuildingSelectionChangedHandler ignores selection changes raised by the
        ''' building, so Selected and the highlighting stay as they were.
        ''' </summary>
        Public Property TrackSelectionIn2D As Boolean = True

        Private _Strings As LocalizedStrings

        ''' <summary>
        ''' Set to True when a pan or rotate view command starts. ContextMenuOpening uses it up: it
        ''' cancels exactly one menu opening and then clears the flag.
        ''' </summary>
        Private _InCommandAction As Boolean = False

        ''' <summary>
        ''' These four view-type buttons act as one radio group. CheckOnClick unchecks all of them
        ''' and rechecks the clicked one, and UpdateMyToolset does the same when the ribbon changes
        ''' the view type.
        ''' </summary>
        Private RadioWireframe As ToolStripButton
        Private RadioHide As ToolStripButton
        Private RadioRender As ToolStripButton
        Private RadioFlatArch As ToolStripButton

        ''' <summary>
        ''' Kept in step with the ribbon StateButton "ArchFloorPlans": clicking either one toggles
        ''' ViewSettings.FloorPlans3D and updates the other one.
        ''' </summary>
        Private RadioViewFloorPlans As ToolStripButton

        ''' <summary>
        ''' Kept in step with the ribbon StateButton "AutoZoom". UpdateMyToolset sets Checked on
        ''' this button under the _ChangeByCode guard, because its CheckedChanged handler also runs
        ''' for changes made by code.
        ''' </summary>
        Private CheckAutoZoom As ToolStripButton

        ''' <summary>
        ''' Lower-case keys of every tool in the extra ribbon groups. They are appended to
        ''' CommandSet, and UpdateMyToolset uses them to decide which unknown keys go to
        ''' _ExtraTools.
        ''' </summary>
        Private _ExtraToolsCommandSet As New List(Of String)

        ''' <summary>
        ''' Built in InitializeToolstrip and docked at the bottom of the container that also holds
        ''' the VectorDraw control.
        ''' </summary>
        Public Property Toolstrip As ToolStrip


#End Region


        ''' <summary>
        ''' Setup order matters. _Strings and _Building are assigned first because building the
        ''' toolset reads both. InitiateVDraw creates _vd before the context menu is attached to it
        ''' and before SetViewType3D or SketchAll touch Document.
        ''' </summary>
        Public Sub New(building As Building, container As Control, statusLabel As System.Windows.Forms.Label, extraTools As Tools.IEditingTools, language As String)
            _StatusLabel = statusLabel
            _Building = building
            _ExtraTools = extraTools
            ' The resource name is built from the language code, so a language of "en" loads
            ' "Architectural\Viewer3D_en".
            _Strings = New LocalizedStrings("Architectural\Viewer3D_" & language)

            InitializeToolset()

            InitiateVDraw(container)

            InitializeToolstrip(container)

            _vd.ContextMenuStrip = GetContextMenu()

            ' For Boundaries or Shades this can show a no-rooms message. SetViewType3D then maps
            ' the saved view type to a render mode before the first sketch.
            CheckCalculateForView(_Building.ViewSettings.ViewType3D)
            SetViewType3D(_Building.ViewSettings.ViewType3D)

            ' Fills the model from the building's current elements and rooms, then redraws.
            SketchAll()

            AddHandler _Building.SelectionChanged, AddressOf BuildingSelectionChangedHandler

            AddHandler _vd.vdMouseUp, AddressOf vdMouseUp

            ' A change to north angle or location resketches only the SolarPath elements, through
            ' ResketchSolarPaths.
            AddHandler _Building.NorthAngleModified, AddressOf ResketchSolarPaths
            AddHandler _Building.LocationModified, AddressOf ResketchSolarPaths

            ' Subscribes to each construction and opening type the building holds right now, so
            ' edits to a type resketch the elements that use it. SetBuilding repeats this for a
            ' new building.
            For Each c As ConstructionType In _Building.ConstructionTypes
                AddHandler c.Modified, AddressOf ConstructionTypeModified
            Next

            For Each o As OpeningType In _Building.OpeningTypes
                AddHandler o.Modified, AddressOf OpeningTypeModified
            Next

            ' Without an active document, the document-level action and draw handlers, the global
            ' VectorDraw properties and the timer interval are all skipped.
            If _vd.ActiveDocument Is Nothing Then
                Exit Sub
            End If

            AddHandler _vd.ActiveDocument.ActionEnd, AddressOf VDraw_ActionEnd
            AddHandler _vd.ActiveDocument.OnDrawAfter, AddressOf AfterDrawAll
            AddHandler _vd.ActiveDocument.ActionStart, AddressOf ActionStartHandler

            VdInit.SetGlobalProperties(_vd)

            ' A 50 ms interval gives 20 ticks a second. With 0.03 rad added per tick, one full
            ' turn takes about 2π / 0.03 ≈ 210 ticks, or roughly 10.5 seconds.
            _animationTimer.Interval = 50
        End Sub

        ''' <summary>
        ''' Moves every building-level and type-level handler from the old building to the new one,
        ''' so the old building no longer triggers resketches here. It then clears the selection and
        ''' rebuilds the whole model.
        ''' </summary>
        Public Sub SetBuilding(building As Building)
            RemoveHandler _Building.SelectionChanged, AddressOf BuildingSelectionChangedHandler
            RemoveHandler _Building.NorthAngleModified, AddressOf ResketchSolarPaths
            RemoveHandler _Building.LocationModified, AddressOf ResketchSolarPaths
            For Each c As ConstructionType In _Building.ConstructionTypes
                RemoveHandler c.Modified, AddressOf ConstructionTypeModified
            Next
            For Each o As OpeningType In _Building.OpeningTypes
                RemoveHandler o.Modified, AddressOf OpeningTypeModified
            Next

            _Building = building

            AddHandler _Building.SelectionChanged, AddressOf BuildingSelectionChangedHandler
            AddHandler _Building.NorthAngleModified, AddressOf ResketchSolarPaths
            AddHandler _Building.LocationModified, AddressOf ResketchSolarPaths
            For Each c As ConstructionType In _Building.ConstructionTypes
                AddHandler c.Modified, AddressOf ConstructionTypeModified
            Next
            For Each o As OpeningType In _Building.OpeningTypes
                AddHandler o.Modified, AddressOf OpeningTypeModified
            Next

            ' Cleared before SketchAll, so no element is drawn as selected when it is first
            ' sketched for the new building.
            Selected.Clear()
            SketchAll()
        End Sub

        ''' <summary>
        ''' Builds the bottom toolstrip with _ChangeByCode held True throughout. Each button's Name
        ''' is what the click handlers dispatch on after lower-casing it, so a button renamed here
        ''' must also be renamed in those Select Case blocks.
        ''' </summary>
        Private Sub InitializeToolstrip(Container As Control)
            _ChangeByCode = True
            Toolstrip = New ToolStrip()
            Toolstrip.Renderer = New ToolstripRenderer()
            Toolstrip.Name = "Flow3DControls"
            Toolstrip.Dock = DockStyle.Bottom
            Toolstrip.Height = 30

            RadioWireframe = New ToolStripButton()
            RadioWireframe.Name = "RadioWireframe"
            RadioWireframe.CheckOnClick = True
            RadioWireframe.Text = ""
            RadioWireframe.Image = Imaging.Utils.GetImage("architectural\view_wireframe_16.png")
            ' Each of the four view-type buttons starts checked only when it matches
            ' ViewSettings.ViewType3D. For Boundaries or Shades, none of them is checked.
            RadioWireframe.Checked = (_Building.ViewSettings.ViewType3D = ViewTypes3D.Wireframe)
            RadioWireframe.ToolTipText = _Strings.LocalizedString("Wireframe_Tooltip")
            AddHandler RadioWireframe.Click, AddressOf CheckOnClick

            Toolstrip.Items.Add(RadioWireframe)

            RadioHide = New ToolStripButton()
            RadioHide.Name = "RadioHide"
            RadioHide.Text = ""
            RadioHide.CheckOnClick = True
            RadioHide.Image = Imaging.Utils.GetImage("architectural\view_hide_16.png")
            RadioHide.Checked = (_Building.ViewSettings.ViewType3D = ViewTypes3D.Hide)
            RadioHide.ToolTipText = _Strings.LocalizedString("Hide_Tooltip")
            AddHandler RadioHide.Click, AddressOf CheckOnClick
            Toolstrip.Items.Add(RadioHide)

            RadioRender = New ToolStripButton()
            RadioRender.Name = "RadioRender"
            RadioRender.CheckOnClick = True
            RadioRender.Text = ""
            RadioRender.Image = Imaging.Utils.GetImage("architectural\view_render_16.png")
            RadioRender.Checked = (_Building.ViewSettings.ViewType3D = ViewTypes3D.Render)
            RadioRender.ToolTipText = _Strings.LocalizedString("Render_Tooltip")
            AddHandler RadioRender.Click, AddressOf CheckOnClick
            Toolstrip.Items.Add(RadioRender)


            RadioFlatArch = New ToolStripButton()
            RadioFlatArch.Name = "RadioFlatArch"
            RadioFlatArch.CheckOnClick = True
            RadioFlatArch.Text = ""
            RadioFlatArch.Image = Imaging.Utils.GetImage("architectural\view_flatarch_16.png")
            RadioFlatArch.Checked = (_Building.ViewSettings.ViewType3D = ViewTypes3D.FlatArch)
            RadioFlatArch.ToolTipText = _Strings.LocalizedString("FlatArch_Tooltip")
            AddHandler RadioFlatArch.Click, AddressOf CheckOnClick
            Toolstrip.Items.Add(RadioFlatArch)

            RadioViewFloorPlans = New ToolStripButton()
            RadioViewFloorPlans.Name = "RadioViewFloorPlans"
            RadioViewFloorPlans.CheckOnClick = True
            RadioViewFloorPlans.Text = ""
            RadioViewFloorPlans.Image = Imaging.Utils.GetImage("Levels\ground_plan_16.png")
            RadioViewFloorPlans.Checked = _Building.ViewSettings.FloorPlans3D
            RadioViewFloorPlans.ToolTipText = _Strings.LocalizedString("FloorPlans")
            ' Toggles the setting, turns the floor-plan layers on or off with a redraw, then
            ' copies the state to the ribbon "ArchFloorPlans" button and asks the host to refresh
            ' it. Nothing is resketched.
            AddHandler RadioViewFloorPlans.Click, Sub(s As Object, e As EventArgs)
                                                      _Building.ViewSettings.FloorPlans3D = Not _Building.ViewSettings.FloorPlans3D
                                                      UpdateFloorPlans(True)
                                                      '' update archelementstoolbox checkbox
                                                      Dim b As StateButton = _toolset.GetTool("ArchFloorPlans")
                                                      b.Checked = _Building.ViewSettings.FloorPlans3D
                                                      RaiseEvent UpdateVisualisedToolset(b, False)
                                                  End Sub
            Toolstrip.Items.Add(RadioViewFloorPlans)

            CheckAutoZoom = New ToolStripButton()
            CheckAutoZoom.Name = "CheckAutoZoom"
            CheckAutoZoom.CheckOnClick = True
            CheckAutoZoom.Text = ""
            CheckAutoZoom.Image = Imaging.Utils.GetImage("architectural\auto_zoom_16.png")
            CheckAutoZoom.Checked = _Building.ViewSettings.AutoZoom3DToSelection
            CheckAutoZoom.ToolTipText = _Strings.LocalizedString("AutoZoom_Tooltip")
            ' Handled on CheckedChanged rather than Click, so changes made by code also reach the
            ' handler. That is why UpdateMyToolset sets _ChangeByCode around its own change.
            AddHandler CheckAutoZoom.CheckedChanged, AddressOf CheckAutoZoom_CheckChanged
            Toolstrip.Items.Add(CheckAutoZoom)

            Dim btnZoomExtends As New ToolStripButton()
            btnZoomExtends.Name = "ButtonZoomExtends"
            btnZoomExtends.Text = ""
            btnZoomExtends.Image = Imaging.Utils.GetImage("drawings\zoom_extends_16.png")
            btnZoomExtends.ToolTipText = _Strings.LocalizedString("ZoomExtends")
            AddHandler btnZoomExtends.Click, AddressOf ButtonZoomExtends_Clicked
            Toolstrip.Items.Add(btnZoomExtends)

            Dim btnPan As New ToolStripButton()
            btnPan.Name = "ButtonPan"
            btnPan.Text = ""
            btnPan.Image = Imaging.Utils.GetImage("drawings\pan.png")
            btnPan.ToolTipText = _Strings.LocalizedString("Pan")
            AddHandler btnPan.Click, AddressOf ButtonPan_Clicked
            Toolstrip.Items.Add(btnPan)

            Dim btnZoomFocusElement As New ToolStripButton()
            btnZoomFocusElement.Name = "ButtonSelectAndFocusElementByName"
            btnZoomFocusElement.Text = ""
            btnZoomFocusElement.Image = Imaging.Utils.GetImage("drawings\zoom-focus-element-16.png")
            btnZoomFocusElement.ToolTipText = SimpleLocalization.L("Select and focus by name", "Επιλογή και εστίαση με όνομα")
            ' Goes through Action, so the toolstrip, the context menu and the ribbon all end in
            ' the same GenericEvent.
            AddHandler btnZoomFocusElement.Click, Sub() Action("SelectAndFocusElementByName_3D", Nothing)
            Toolstrip.Items.Add(btnZoomFocusElement)


            Toolstrip.Items.Add(New ToolStripSeparator())

            ' Each key becomes the button name "ButtonView" & key. ButtonView_Clicked lower-cases
            ' the name and strips "buttonview", so for example "ButtonViewNE" gives "ne" and calls
            ' View3D_VINE.
            Dim names As New Dictionary(Of String, String)
            names.Add("Top", "Drawings\vd_top_view.png")
            names.Add("Bottom", "Drawings\vd_bottom_view.png")
            names.Add("Left", "Drawings\vd_left_view.png")
            names.Add("Right", "Drawings\vd_right_view.png")
            names.Add("Front", "Drawings\vd_front_view.png")
            names.Add("Back", "Drawings\vd_back_view.png")
            names.Add("NE", "Drawings\vd_ne_iso_view.png")
            names.Add("NW", "Drawings\vd_nw_iso_view.png")
            names.Add("SE", "Drawings\vd_se_iso_view.png")
            names.Add("SW", "Drawings\vd_sw_iso_view.png")
            For Each n In names
                Dim btn As New ToolStripButton()
                btn.Name = "ButtonView" & n.Key
                btn.Text = ""
                btn.Image = Imaging.Utils.GetImage(n.Value)
                AddHandler btn.Click, AddressOf ButtonView_Clicked
                Toolstrip.Items.Add(btn)
            Next

            Toolstrip.Items.Add(New ToolStripSeparator())

            ' The opacity button is added only when the extra tools return at least one element
            ' grouping. GetContextMenu applies the same test to its opacity item.
            Dim els = _ExtraTools.GetElementGroupings()
            If els IsNot Nothing AndAlso els.Any Then
                Dim btnOpacity As New ToolStripButton() ' transparency
                btnOpacity.Name = "ButtonOpacity"
                btnOpacity.Text = ""
                btnOpacity.Image = Imaging.Utils.GetImage("common\eye16.png")
                btnOpacity.ToolTipText = OpacityButtonText
                AddHandler btnOpacity.Click, Sub() Action("EditOpacity3D", Nothing)
                Toolstrip.Items.Add(btnOpacity)
            End If


            ' The VectorDraw control was docked Fill and brought to front earlier. WinForms lays
            ' out front-most docked controls last, so the fill control takes what the bottom
            ' toolstrip leaves.
            Container.Controls.Add(Toolstrip)
            _ChangeByCode = False
        End Sub

        ''' <summary>
        ''' Resketches the old and the new selection together, so elements that lose selection lose
        ''' their highlight and new ones gain it. For old {A,B} and new {B,C}, allEls is {A,B,B,C}:
        ''' B is rebuilt twice but still ends with one sketch. Selected becomes a copy of the
        ''' argument.
        ''' </summary>
        Public Sub SetSelected(ByVal elements As List(Of Element))
            Dim allEls As New List(Of Element)(Selected)
            allEls.AddRange(elements)

            Selected = New List(Of Element)(elements)
            Resketch(Nothing, Nothing, allEls)
        End Sub


        ''' <summary>
        ''' ToolStripButton with CheckOnClick toggles Checked before raising Click. Clearing all
        ''' four buttons and rechecking the clicked one keeps exactly one checked, even when the
        ''' user clicks the button that was already checked.
        ''' </summary>
        Private Sub CheckOnClick(sender As Object, e As EventArgs)
            If _ChangeByCode Then
                Exit Sub
            End If

            Dim senderButton = CType(sender, ToolStripButton)

            _ChangeByCode = True
            RadioWireframe.Checked = False
            RadioHide.Checked = False
            RadioRender.Checked = False
            RadioFlatArch.Checked = False
            _ChangeByCode = False

            Select Case senderButton.Name.ToLowerInvariant()
                Case "radiowireframe"
                    _Building.ViewSettings.ViewType3D = ViewTypes3D.Wireframe
                    RadioWireframe.Checked = True
                Case "radiohide"
                    _Building.ViewSettings.ViewType3D = ViewTypes3D.Hide
                    RadioHide.Checked = True
                Case "radiorender"
                    _Building.ViewSettings.ViewType3D = ViewTypes3D.Render
                    RadioRender.Checked = True
                Case "radioflatarch"
                    _Building.ViewSettings.ViewType3D = ViewTypes3D.FlatArch
                    RadioFlatArch.Checked = True
                Case "radioboundaries"
                    _Building.ViewSettings.ViewType3D = ViewTypes3D.Boundaries
            End Select

            ' Copies the toolstrip state to the ribbon option buttons with the same meaning, so
            ' both controls show the same view type.
            CType(_toolset.GetTool("View3DWireframe"), OptionButton).Checked = RadioWireframe.Checked
            CType(_toolset.GetTool("View3DHide"), OptionButton).Checked = RadioHide.Checked
            CType(_toolset.GetTool("View3DRender"), OptionButton).Checked = RadioRender.Checked
            CType(_toolset.GetTool("View3DFlatArch"), OptionButton).Checked = RadioFlatArch.Checked

            SetViewType3D(_Building.ViewSettings.ViewType3D)
            ' A full SketchAll rather than only the curved elements, because the view type itself
            ' changed.
            ResketchAfterViewTypeChange(curveResolutionChanged:=False)
        End Sub

        Private Sub RadioButton_CheckChanged(sender As Object, e As EventArgs)
            If _ChangeByCode Then
                Exit Sub
            End If

            Dim senderButton = CType(sender, RadioButton)
            If senderButton.Checked = False Then
                Return
            End If

            If RadioWireframe.Checked Then
                _Building.ViewSettings.ViewType3D = ViewTypes3D.Wireframe
            End If
            If RadioHide.Checked Then
                _Building.ViewSettings.ViewType3D = ViewTypes3D.Hide
            End If
            If RadioRender.Checked Then
                _Building.ViewSettings.ViewType3D = ViewTypes3D.Render
            End If

            CType(_toolset.GetTool("View3DWireframe"), OptionButton).Checked = RadioWireframe.Checked
            CType(_toolset.GetTool("View3DHide"), OptionButton).Checked = RadioHide.Checked
            CType(_toolset.GetTool("View3DRender"), OptionButton).Checked = RadioRender.Checked
            CType(_toolset.GetTool("View3DFlatArch"), OptionButton).Checked = RadioFlatArch.Checked

            SetViewType3D(_Building.ViewSettings.ViewType3D)

            ResketchAfterViewTypeChange(curveResolutionChanged:=False)
        End Sub

        ''' <summary>
        ''' Saves the toggle, copies it to the ribbon AutoZoom button, and zooms right away when it
        ''' has just been turned on.
        ''' </summary>
        Private Sub CheckAutoZoom_CheckChanged(sender As Object, e As EventArgs)
            If _ChangeByCode Then
                Exit Sub
            End If
            '' set the autozoom setting
            _Building.ViewSettings.AutoZoom3DToSelection = CheckAutoZoom.Checked
            '' set the autozoom setting to the toolset
            CType(_toolset.GetTool("AutoZoom"), StateButton).Checked = _Building.ViewSettings.AutoZoom3DToSelection
            '' if autozoom is checked then zoom to active building selection
            If CheckAutoZoom.Checked Then
                ZoomTo(_Building.ActiveFloor.Selection)
            End If
        End Sub

        Private Sub ButtonRotate3D_Clicked(sender As Object, e As EventArgs)
            Rotate3D()
        End Sub


        ''' <summary>
        ''' Sets one of VectorDraw's ten standard views from the button name. If auto zoom is on and
        ''' the active floor has a selection, it then zooms back onto that selection so the new
        ''' angle stays focused on it.
        ''' </summary>
        Private Sub ButtonView_Clicked(sender As Object, e As EventArgs)
            Dim senderButton = CType(sender, System.Windows.Forms.ToolStripButton)

            Select Case senderButton.Name.ToLowerInvariant().Replace("buttonview", "")
                Case "top"
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VTop(Document)
                Case "bottom"
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VBottom(Document)
                Case "left"
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VLeft(Document)
                Case "right"
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VRight(Document)
                Case "front"
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VFront(Document)
                Case "back"
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VBack(Document)
                Case "ne"
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VINE(Document)
                Case "nw"
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VINW(Document)
                Case "se"
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VISE(Document)
                Case "sw"
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VISW(Document)
            End Select

            If CheckAutoZoom.Checked AndAlso _Building.ActiveFloor.Selection.Count > 0 Then
                ZoomTo(_Building.ActiveFloor.Selection)
            End If
        End Sub


        ''' <summary>
        ''' ZoomExtents fits the whole model, and Redraw(True) shows the new view at once.
        ''' </summary>
        Private Sub ButtonZoomExtends_Clicked(sender As Object, e As EventArgs)
            _vd.ActiveDocument.ZoomExtents()
            _vd.ActiveDocument.Redraw(True)
        End Sub


        Private Sub ButtonPan_Clicked(sender As Object, e As EventArgs)
            Pan()
        End Sub

        ''' <summary>
        ''' Runs after every VectorDraw action, including pan, rotate and zoom. It saves view
        ''' center, view size and the world-to-view matrix (as text) into ViewSettings, and
        ''' InitializeVdDocument reads them back the next time the view is built.
        ''' </summary>
        Private Sub VDraw_ActionEnd(sender As Object, actionName As String)
            _Building.ViewSettings.ViewCenter3D = New Geometry.Point(Document.ActiveLayOut.ViewCenter, _Building.LengthUnit, -1) ' NOTE: zoom changes center too
            _Building.ViewSettings.ViewSize3D = Document.ActiveLayOut.ViewSize
            _Building.ViewSettings.View3DMatrix = Document.ActiveLayOut.World2ViewMatrix.ToString()

            RaiseEvent DataChanged(Nothing, Me)
        End Sub

        Private Sub AfterDrawAll(sender As Object, render As vdRender)

        End Sub

        Private Sub ActionStartHandler(sender As Object, ActionName As String, ByRef Cancel As Boolean)

        End Sub


        ''' <summary>
        ''' Only Boundaries and Shades are checked: they need rooms, so an information box is shown
        ''' when the building has none. When Application.Current.Id is 27 the check ends with no
        ''' message. Other view types pass silently.
        ''' </summary>
        Private Sub CheckCalculateForView(ViewType As ViewTypes3D)
            Select Case ViewType
                Case ViewTypes3D.Wireframe, ViewTypes3D.Hide
                Case ViewTypes3D.Boundaries, ViewTypes3D.Shades
                    If Application.Current.Id = 27 Then
                        Exit Sub
                    End If
                    If _Building.Rooms.Count = 0 Then
                        MessageBox.Show(_Strings.LocalizedString("NoRooms"), _Strings.LocalizedString("RoomProperties"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else

                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Shared by the toolstrip opacity button tooltip and the context-menu opacity item, so
        ''' both show the same text.
        ''' </summary>
        Private ReadOnly Property OpacityButtonText As String
            Get
                Return SimpleLocalization.L("Edit element groups transparency", "Επεξεργασία βαθμού διαφάνειας στοιχείων")
            End Get
        End Property

        ''' <summary>
        ''' Builds Rotate, Zoom Extents and Pan items, an opacity item only when groupings exist,
        ''' and a select-by-name item. Every item goes to ContextMenu_Click, which dispatches on the
        ''' item's Name. The last item's name comes from the fourth constructor argument.
        ''' </summary>
        Private Function GetContextMenu() As ContextMenuStrip
            Dim contextMenuStrip As New ContextMenuStrip()

            '' Data and functionallity of menu items
            Dim itemRotate As New System.Windows.Forms.ToolStripMenuItem(_Strings.LocalizedString("Rotate3D"), Imaging.Utils.GetImage("Drawings\rotate_3d.png"), AddressOf ContextMenu_Click)
            itemRotate.Name = "Rotate3D"

            Dim itemZoomExtends As New System.Windows.Forms.ToolStripMenuItem(_Strings.LocalizedString("ZoomExtends"), Imaging.Utils.GetImage("Drawings\zoom_extends_16.png"), AddressOf ContextMenu_Click)
            itemZoomExtends.Name = "ZoomExtends"

            Dim itemPan As New System.Windows.Forms.ToolStripMenuItem(_Strings.LocalizedString("Pan"), Imaging.Utils.GetImage("Drawings\pan_16.png"), AddressOf ContextMenu_Click)
            itemPan.Name = "Pan"

            contextMenuStrip.Items.Add(itemRotate)
            contextMenuStrip.Items.Add(itemZoomExtends)
            contextMenuStrip.Items.Add(itemPan)

            Dim els = _ExtraTools.GetElementGroupings()
            If els IsNot Nothing AndAlso els.Any Then
                Dim itemOpacity As New System.Windows.Forms.ToolStripMenuItem(OpacityButtonText, Imaging.Utils.GetImage("Common\eye16.png"), AddressOf ContextMenu_Click)
                itemOpacity.Name = "Opacity"
                contextMenuStrip.Items.Add(itemOpacity)
            End If

            AddHandler contextMenuStrip.Opening, AddressOf ContextMenuOpening

            Dim itemSelectAndFocusElementByName = New System.Windows.Forms.ToolStripMenuItem(SimpleLocalization.L("Select and focus by name", "Επιλογή και εστίαση με όνομα"), Imaging.Utils.GetImage("Drawings\zoom-focus-element-16.png"), AddressOf ContextMenu_Click,
                                                                      "SelectAndFocusElementByName_3D")
            contextMenuStrip.Items.Add(itemSelectAndFocusElementByName)

            Return contextMenuStrip
        End Function

        Private ReadOnly Property InViewAction As Boolean
            Get
                Return Not (TypeOf _vd.ActiveDocument.ActiveLayOut.ActiveAction Is ActionManager)
            End Get
        End Property

        ''' <summary>
        ''' Cancels the first menu opening after a pan or rotate was started and clears the flag, so
        ''' only that one opening is suppressed.
        ''' </summary>
        Private Sub ContextMenuOpening(sender As Object, e As CancelEventArgs)
            If _InCommandAction Then
                _InCommandAction = False
                e.Cancel = True
            End If
        End Sub

        ''' <summary>
        ''' Dispatches on the lower-cased menu item name. Zoom Extents here uses VectorDraw's
        ''' ZoomE_Ex command, while the toolstrip button calls ZoomExtents directly.
        ''' </summary>
        Private Sub ContextMenu_Click(sender As Object, e As EventArgs) '' handle click on contextmenu
            If TypeOf sender IsNot System.Windows.Forms.ToolStripMenuItem Then Return
            Dim d = CType(sender, System.Windows.Forms.ToolStripMenuItem)

            Select Case d.Name.ToLowerInvariant()
                Case "pan"
                    Pan()
                Case "rotate3d"
                    Rotate3D()
                Case "zoomextends"
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.ZoomE_Ex(_vd.ActiveDocument)
                Case "opacity"
                    Action("EditOpacity3D", Nothing)

                ' Passes the name without the "_3D" suffix, but Action handles both spellings the
                ' same way and raises the same GenericEvent.
                Case "SelectAndFocusElementByName_3D".ToLowerInvariant()
                    Action("SelectAndFocusElementByName")
            End Select
        End Sub

        ''' <summary>
        ''' Until the user ticks "don't show again", a help dialog is shown first and the answer is
        ''' saved straight to application settings. The flag is set before PanEx so that the next
        ''' context-menu opening is swallowed.
        ''' </summary>
        Private Sub Pan()
            If Application.Current.Settings.MessageSettings.Show3DPanMessage Then ' beep at first start of command start
                Dim dlg = New frmDialogWithCheck(_Strings.LocalizedString("Pan"), _Strings.LocalizedString("PanHelp"), frmDialogWithCheck.Icons.Info)
                dlg.ShowDialog()
                Application.Current.Settings.MessageSettings.Show3DPanMessage = Not dlg.DontShowAgainChecked
                Application.Current.Settings.Save()
            End If
            _InCommandAction = True
            VectorDraw.Professional.ActionUtilities.vdCommandAction.PanEx(_vd.ActiveDocument)
        End Sub

        ''' <summary>
        ''' Works like Pan, with its own help setting, before starting VectorDraw's interactive 3D
        ''' rotation.
        ''' </summary>
        Private Sub Rotate3D()
            If Application.Current.Settings.MessageSettings.Show3DRotateMessage Then ' beep at first start of command start
                Dim dlg = New frmDialogWithCheck(_Strings.LocalizedString("Rotate3D"), _Strings.LocalizedString("Rotate3DHelp"), frmDialogWithCheck.Icons.Info)
                dlg.ShowDialog()
                Application.Current.Settings.MessageSettings.Show3DRotateMessage = Not dlg.DontShowAgainChecked
                Application.Current.Settings.Save()
            End If
            _InCommandAction = True
            VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Vrot(_vd.ActiveDocument)
        End Sub

        ''' <summary>
        ''' Every element that uses the modified construction type is resketched. The Property
        ''' argument is not looked at, so any property change leads to a resketch.
        ''' </summary>
        Private Sub ConstructionTypeModified(c As ConstructionType, [Property] As String)
            Resketch(New List(Of Element), New List(Of Element), _Building.GetElementsWithConType(c))
        End Sub

        ''' <summary>
        ''' Works like ConstructionTypeModified, for elements that use the modified opening type.
        ''' </summary>
        Private Sub OpeningTypeModified(o As OpeningType, [Property] As String)
            Resketch(New List(Of Element), New List(Of Element), _Building.GetElementsWithOpeningType(o))
        End Sub


        ''' <summary>
        ''' Resketches only elements whose selection state changed. For Selected {A,B} and a new
        ''' selection {B,C}, l becomes {A,C}, and B keeps its sketch. Auto zoom then fits the whole
        ''' new selection.
        ''' </summary>
        Private Sub BuildingSelectionChangedHandler(selection As List(Of Element), lRedraw As Boolean)
            If Not Me.TrackSelectionIn2D Then Exit Sub

            ' When lRedraw is False the handler returns before Selected is updated, so Selected
            ' keeps its previous content until a later call with lRedraw True.
            If Not lRedraw Then Exit Sub
            '' get the difference of the two selections
            Dim l As New List(Of Element)
            For Each e As Element In Selected
                If Not selection.Contains(e) Then l.Add(e)
            Next
            For Each e As Element In selection
                If Not Selected.Contains(e) Then l.Add(e)
            Next '' the difference is in l!
            '' update now for Selected
            Selected.Clear()
            Selected.AddRange(selection)

            If l.Count > 0 Then
                Resketch(New List(Of Element), New List(Of Element), l)
            End If
            '' now zoom to selection?

            If _Building.ViewSettings.AutoZoom3DToSelection Then
                ZoomTo(selection)
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds only elements marked Curved3D, for example after the cylinder resolution
        ''' changes. The loop runs backwards: Remove shortens the list and Sketch appends at the
        ''' end, so lower indices still to be visited stay where they were and new sketches are not
        ''' visited again.
        ''' </summary>
        Public Sub SketchCurved()

            If Document Is Nothing Then
                MsgBox("document error!", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            ''remove past entities
            For i = _Sketches.Count - 1 To 0 Step -1
                Dim sk = _Sketches(i)
                If sk.Element.Curved3D Then
                    _Sketches.Remove(sk)
                    For Each f In sk.Figures
                        f.Deleted = True
                    Next
                    ' Sketch may return Nothing for an element no longer visible in 3D, in which
                    ' case that element simply loses its sketch.
                    Sketch(sk.Element)
                End If
            Next
            ' Deleted figures are only marked inside the loop. They are purged once here before
            ' the redraw.
            Document.ClearEraseItems()
            RedrawDocument()
        End Sub


        ''' <summary>
        ''' Full rebuild: every model entity is marked deleted and purged, the OpenGL context is
        ''' reset, and the document garbage collector runs twice. Then every element and every room
        ''' is sketched again. Floor-plan layer visibility is reapplied afterwards, so the layers
        ''' found by name take the current On state.
        ''' </summary>
        Public Sub SketchAll(Optional Redraw As Boolean = True)
            _Sketches.Clear()

            '' delete all existing drawings!
            Document.Update()
            For Each e As vdFigure In Document.Model.Entities
                e.Deleted = True
            Next
            Document.ClearEraseItems()
            Document.GlobalRenderProperties.ResetOpenGLContext()
            Document.GarbageCollector()
            Document.GarbageCollector()

            '' sketch now the current elements
            For Each el In _Building.Elements
                Sketch(el)
            Next
            For Each Room As Room In _Building.Rooms
                Sketch(Room)
            Next
            UpdateFloorPlans()
            If Redraw Then RedrawDocument()
        End Sub


        ''' <summary>
        ''' Wraps the redraw in two log entries, so the time the redraw takes can be read from the
        ''' log.
        ''' </summary>
        Public Sub RedrawDocument()
            Logger.Log("Viewer3D document redraw start", "Architectural")
            Me.Document.Redraw(False)
            Logger.Log("Viewer3D document redraw end", "Architectural")
        End Sub

        ''' <summary>
        ''' Finds the element's sketch by reference and does nothing when there is none. Otherwise
        ''' it marks the figures deleted, purges them from the document, and drops the sketch from
        ''' _Sketches.
        ''' </summary>
        Private Sub DeleteSketch(e As Element)
            ''remove element from sketches list, erase all I can!

            Dim sketch As Sketches.Sketch = Nothing
            For Each s As Sketches.Sketch In _Sketches
                If s.Element Is e Then
                    sketch = s
                    Exit For
                End If
            Next

            If sketch Is Nothing Then Return


            For Each f In sketch.Figures
                f.Deleted = True
            Next
            Document.ClearEraseItems()
            _Sketches.Remove(sketch)
        End Sub

        Private Function GetFloorPlanLayerName(f As Floor) As String
            ' For the floor at index 2 the name is the base layer name plus "_2". A floor that its
            ' building's Floors list does not contain gives "_-1".
            Return Architectural.Sketches.FloorSketch.FloorPlanLayerName & "_" & f.Building.Floors.IndexOf(f)
        End Function

        ''' <summary>
        ''' Gets the floor plan paper layer name
        ''' </summary>
        ''' <param name="f">The floor</param>
        ''' <returns>The layer name</returns>
        Private Function GetFloorPlanPaperLayerName(f As Floor) As String
            ' Unlike the plan layer, no separator goes before "PAPER_", so index 2 gives the base
            ' name plus "PAPER_2". UpdateFloorPlanPaperLayerVisibility finds the layer only under
            ' this exact name.
            Return Architectural.Sketches.FloorSketch.FloorPlanLayerName & "PAPER_" & f.Building.Floors.IndexOf(f)
        End Function


        ''' <summary>
        ''' Uses List.Contains, so an element counts as selected if Selected holds an entry equal to
        ''' it.
        ''' </summary>
        Private Function IsSelected(e As Element) As Boolean
            Return Selected.Contains(e)
        End Function

        ''' <summary>
        ''' Elements not visible in 3D get no sketch. The element's own 3D sketch is tried first,
        ''' then one from the extra tools. Opacity and the north-angle rotation are applied before
        ''' the figures enter the model. Nothing checks for an existing sketch, so callers that
        ''' re-sketch call DeleteSketch first.
        ''' </summary>
        Public Function Sketch(e As Element) As Sketches.Sketch
            If Not e.Visible3D Then Return Nothing

            Dim sk = e.GetSketch3D(Document, IsSelected(e))
            If sk Is Nothing Then
                '' check if there is a sketch in extensions of tools
                Dim extensionSketch = _ExtraTools.GetSketch3D(Document, e, IsSelected(e))
                If extensionSketch IsNot Nothing Then
                    sk = extensionSketch
                End If
            End If
            If sk Is Nothing Then
                Return Nothing
            End If

            ApplyOpacity(sk)

            _Sketches.Add(sk)

            ' Rotation happens once, here, when the sketch is made. Figures already in the model
            ' keep the rotation they were given then.
            SetFiguresRotationForNorthAngle(sk.Figures)

            For Each f In sk.Figures
                Document.Model.Entities.AddItem(f)
            Next

            Return sk
        End Function

        Private Sub UpdateFloorPlanFiguresColor(floor As Floor)
            Dim fp = floor.FloorPlan
            If fp Is Nothing Then
                Exit Sub
            End If

            Dim sketch = Me.Sketches.FirstOrDefault(Function(s) s.Element Is fp)
            If sketch Is Nothing Then Return

            sketch.Figures.ForEach(Sub(f) f.PenColor.SystemColor = floor.FloorPlanColor)

            Document.Model.Entities.Cast(Of vdFigure).ToList().ForEach(Sub(f) f.Update())
            Document.Redraw(True)
        End Sub

        ''' <summary>
        ''' Sets each floor's plan and paper layers from the current settings. Without lRedraw only
        ''' layer state changes, which suits SketchAll because it redraws itself. With lRedraw every
        ''' figure is updated and then the document is redrawn.
        ''' </summary>
        Public Sub UpdateFloorPlans(Optional lRedraw As Boolean = False)
            For Each f In _Building.Floors
                UpdateFloorPlanLayerVisibility(f)
                UpdateFloorPlanPaperLayerVisibility(f)
            Next

            If Not lRedraw Then Exit Sub

            Document.Model.Entities.Cast(Of vdFigure).ToList().ForEach(Sub(f) f.Update())
            RedrawDocument()
        End Sub

        ''' <summary>
        ''' Updates the visibility of the floorplan layer for the specified floor.
        ''' </summary>
        ''' <param name="floor">The floor.</param>
        Private Sub UpdateFloorPlanLayerVisibility(floor As Floor)
            Dim layerName = GetFloorPlanLayerName(floor)
            Dim l = Document.Layers.FindName(layerName)
            ' A floor whose layer does not exist in the document is skipped without error.
            If l IsNot Nothing Then
                l.On = _Building.ViewSettings.FloorPlans3D
            End If
        End Sub

        ''' <summary>
        ''' Updates the visibility of the floorplan paper layer for the specified floor.
        ''' </summary>
        ''' <param name="floor">The floor.</param>
        Private Sub UpdateFloorPlanPaperLayerVisibility(floor As Floor)
            Dim layerName = GetFloorPlanPaperLayerName(floor)
            Dim l = Document.Layers.FindName(layerName)
            If l IsNot Nothing Then
                l.On = _Building.ViewSettings.FloorPlanPaper3D
            End If
        End Sub

        ''' <summary>
        ''' In unit tests dc must already exist, which InitializeVdDocument ensures, so the first
        ''' thing InitializeVdDocument does is create it.
        ''' </summary>
        Public ReadOnly Property Document As vdDocument
            Get
                If UnitTestsUtil.InUnitTests Then
                    Return dc.Document
                Else
                    Return _vd.ActiveDocument
                End If
            End Get
        End Property

        ''' <summary>
        ''' Selects an element with a left-click, but only when no view action such as pan or rotate
        ''' is active. The click point is converted from world to pixel coordinates, the entity
        ''' under it is picked, and the element is found through its sketch figures by HandleId.
        ''' That element then replaces its floor's selection.
        ''' </summary>
        Private Sub vdMouseUp(e As MouseEventArgs, ByRef cancel As Boolean)
            If Not (e.Button = MouseButtons.Left) Then Return

            If ViewAction Then Exit Sub

            Dim pt As gPoint
            '' DO not rely on Document.LastMouseMove as sometimes on mouse up the location is null!
            '' instead use the ovreallactiveaction.mouselocation which maybe equals!
            Dim p = CType(Document.ActiveLayOut.ActiveActionRender, vdRender).World2Pixelmatrix.Transform(Document.ActiveLayOut.OverAllActiveAction.MouseLocation)
            If p.IsValid Then
                pt = p
            Else
                Exit Sub
            End If

            ' CInt rounds to the nearest integer, with halves going to the even number, so a pixel
            ' x of 10.5 becomes 10 and 11.5 becomes 12.
            Dim location As System.Drawing.Point = New System.Drawing.Point(CInt(pt.x), CInt(pt.y))
            Dim vdFig As vdFigure

            ' The pick uses the render's pick size as tolerance. EnableGetObjects lets figures on
            ' locked layers be picked too.
            vdFig = Document.ActiveLayOut.GetEntityFromPoint(location, CType(Document.ActiveLayOut.ActiveActionRender, WrapperRender).GlobalProperties.PickSize, False, vdDocument.LockLayerMethodEnum.EnableGetObjects)

            If vdFig Is Nothing Then Return

            Dim isSketchFigure = False '' check if vdfig is figure of a sketch
            Dim el As Element = Nothing
            ' The inner Exit For leaves only the figure loop. The flag then stops the outer loop
            ' at the sketch that owns the picked figure.
            For Each sk In _Sketches
                For Each f As vdFigure In sk.Figures
                    If f.HandleId = vdFig.HandleId Then
                        isSketchFigure = True
                        Exit For
                    End If
                Next
                If isSketchFigure Then
                    el = sk.Element
                    Exit For
                End If
            Next

            ''  not floorplans!!
            If el IsNot Nothing AndAlso TypeOf el IsNot FloorPlan AndAlso Not el.Locked Then
                Dim l As New List(Of Element)
                l.Add(el)
                el.Floor.SetSelected(l, SelectionModifier.ReplaceCurrentSelection, True)

                RaiseEvent UpdatePropertyGrid(l)
            End If
        End Sub

        ''' <summary>
        ''' True while any action other than the default ActionManager is active, such as a pan or
        ''' rotation in progress.
        ''' </summary>
        Private ReadOnly Property ViewAction As Boolean
            Get
                Return Not (TypeOf Document.ActiveLayOut.ActiveAction Is ActionManager)
            End Get
        End Property

        Private Sub vdMouseLeave(e As EventArgs, ByRef cancel As Boolean)
            _StatusLabel.Text = ""
        End Sub

#Region "Toolstrip and toolset"

        ''' <summary>
        ''' Builds the ribbon tab. Tool keys here must match the keys UpdateMyToolset and Action
        ''' compare against, and the entries in BaseCommandSet, or the tools will do nothing.
        ''' Video3D and Cyl36 are added only while a debugger is attached.
        ''' </summary>
        Private Sub InitializeToolset()
            Dim GroupView3D As New RibbonGroup("GroupView3D", "")
            Dim View2D As New Button("View2D", "2D", "", "Architectural\2d_32.png", "Architectural\2d_32.png", Tool.ToolSize.Large, "", True, True)
            GroupView3D.Tools.Add(View2D)
            Dim FullScreen3D = New Button("FullScreen3D", "", _Strings.LocalizedString("FullScreen"), "Common\full_screen_16.png", "Common\full_screen_16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Small, "", True, True)
            GroupView3D.Tools.Add(FullScreen3D)
            Dim PropertyGrid3D = New StateButton("PropertyGrid3D", "", _Strings.LocalizedString("ShowHideProperties"), "Common\property_grid_16.png", "Common\property_grid_16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Small, "", Nothing, _Building.ViewSettings.PropertyGridVisible)
            GroupView3D.Tools.Add(PropertyGrid3D)
            Dim ToggleSmallView3D = New StateButton("ToggleSmallView3D", "", _Strings.LocalizedString("View2D3DThumb"), "Architectural\thumb_3d_16.png", "Architectural\thumb_3d_16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Small, "", Nothing, _Building.ViewSettings.ViewThumb)
            GroupView3D.Tools.Add(ToggleSmallView3D)
            Dim ToggleTreeView3D = New StateButton("ToggleTreeView3D", "", _Strings.LocalizedString("ProjectTreeview"), "common\treeview_16.png", "common\treeview_16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Small, "", Nothing, _Building.ViewSettings.ViewTree)
            GroupView3D.Tools.Add(ToggleTreeView3D)

            Dim GroupExport3D As New RibbonGroup("GroupExport3D", "")
            Dim Print3D As New Button("Print3D", "", _Strings.LocalizedString("Print3D"), "Common\print_16.png", "Common\print_16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Small, "", True, True)
            Dim IMG3D As New Button("IMG3D", "", _Strings.LocalizedString("Save3DAs"), "Common\image_icon.png", "Common\image_icon.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Small, "", True, True)
            Dim DWG3D As New Button("DWG3D", "", _Strings.LocalizedString("Save3DAsDWG"), "Common\dwg.png", "Common\dwg.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Small, "", True, True)
            GroupExport3D.Tools.Add(Print3D)
            GroupExport3D.Tools.Add(IMG3D)
            GroupExport3D.Tools.Add(DWG3D)
            If Debugger.IsAttached Then
                Dim Video3D = New Button("Video3D", "", "Video", "Common\video_16.png", "Common\video_16.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Small, "", True, True)
                GroupExport3D.Tools.Add(Video3D)
            End If


            Dim groupViewType As New RibbonGroup("GroupViewType", _Strings.LocalizedString("GroupViewType"))
            groupViewType.Tools.Add(New OptionButton("View3DWireframe", _Strings.LocalizedString("Wireframe"), _Strings.LocalizedString("Wireframe_Tooltip"), "architectural\view_wireframe_16.png", "architectural\view_wireframe_32.png", "Views", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Large, "", Nothing, _Building.ViewSettings.ViewType3D = ViewTypes3D.Wireframe))
            groupViewType.Tools.Add(New OptionButton("View3DHide", _Strings.LocalizedString("Hide"), _Strings.LocalizedString("Hide_Tooltip"), "architectural\view_hide_16.png", "architectural\view_hide_32.png", "Views", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Large, "", Nothing, _Building.ViewSettings.ViewType3D = ViewTypes3D.Hide))
            groupViewType.Tools.Add(New OptionButton("View3DRender", _Strings.LocalizedString("Render"), _Strings.LocalizedString("Render_Tooltip"), "architectural\view_render_16.png", "architectural\view_render_32.png", "Views", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Large, "", Nothing, _Building.ViewSettings.ViewType3D = ViewTypes3D.Render))
            groupViewType.Tools.Add(New OptionButton("View3DFlatArch", _Strings.LocalizedString("FlatArch"), _Strings.LocalizedString("FlatArch_Tooltip"), "architectural\view_flatarch_16.png", "architectural\view_flatarch_32.png", "Views", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Large, "", Nothing, _Building.ViewSettings.ViewType3D = ViewTypes3D.FlatArch))

            Dim GroupProjection As New RibbonGroup("GroupProjection", SimpleLocalization.L("3D projection", "3Δ προβολή"))
            GroupProjection.Tools.Add(New OptionButton("IsometricProjection", SimpleLocalization.L("Isometric", "Ισομετρική"), String.Empty, String.Empty, String.Empty, "3DProjection",
                                                      VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Regular, "", Nothing, Not _Building.ViewSettings.PerspectiveProjection))
            GroupProjection.Tools.Add(New OptionButton("PerspectiveProjection", SimpleLocalization.L("Perspective", "Προοπτική"), String.Empty, String.Empty, String.Empty, "3DProjection",
                                                      VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Regular, "", Nothing, _Building.ViewSettings.PerspectiveProjection))

            GroupProjection.Tools.Add(New NumericUpDown("PerspectiveLensAngle", SimpleLocalization.L("Lens angle", "Γωνία φακού"), _Building.ViewSettings.PerspectiveLensAngle, 5, 90, 5, 50, HorizontalAlignment.Right,
                                                        0, "", ""))

            Dim GroupAnimation As New RibbonGroup("GroupAnimation", SimpleLocalization.L("Animation", "Κίνηση"))
            GroupAnimation.Tools.Add(New StateButton("AnimateRotate", SimpleLocalization.L("Rotate", "Περιστροφή"), String.Empty, String.Empty, String.Empty, Tool.ToolSize.Regular, "", Nothing, False))



            Dim GroupZoomAngle As New RibbonGroup("GroupZoomAngle", _Strings.LocalizedString("GroupZoomAngle"))
            GroupZoomAngle.Tools.Add(New Button("View3DNorthWest", "", _Strings.LocalizedString("NW"), "Architectural\nw_16.png", "Architectural\nw_16.png", Tool.ToolSize.Regular, "", True, True))
            GroupZoomAngle.Tools.Add(New Button("View3DWest", "", _Strings.LocalizedString("W"), "Architectural\west_16.png", "Architectural\west_16.png", Tool.ToolSize.Regular, "", True, True))
            GroupZoomAngle.Tools.Add(New Button("View3DSouthWest", "", _Strings.LocalizedString("SW"), "Architectural\sw_16.png", "Architectural\sw_16.png", Tool.ToolSize.Regular, "", True, True))
            GroupZoomAngle.Tools.Add(New Button("View3DNorth", "", _Strings.LocalizedString("N"), "Architectural\north_16.png", "Architectural\north_16.png", Tool.ToolSize.Regular, "", True, True))
            GroupZoomAngle.Tools.Add(New Button("View3DTop", "", _Strings.LocalizedString("Top"), "Drawings\view_top_16.png", "Drawings\view_top_16.png", Tool.ToolSize.Regular, "", True, True))
            GroupZoomAngle.Tools.Add(New Button("View3DSouth", "", _Strings.LocalizedString("S"), "Architectural\south_16.png", "Architectural\south_16.png", Tool.ToolSize.Regular, "", True, True))
            GroupZoomAngle.Tools.Add(New Button("View3DNorthEast", "", _Strings.LocalizedString("NE"), "Architectural\ne_16.png", "Architectural\ne_16.png", Tool.ToolSize.Regular, "", True, True))
            GroupZoomAngle.Tools.Add(New Button("View3DEast", "", _Strings.LocalizedString("E"), "Architectural\east_16.png", "Architectural\east_16.png", Tool.ToolSize.Regular, "", True, True))
            GroupZoomAngle.Tools.Add(New Button("View3DSouthEast", "", _Strings.LocalizedString("SE"), "Architectural\se_16.png", "Architectural\se_16.png", Tool.ToolSize.Regular, "", True, True))
            GroupZoomAngle.Tools.Add(New Button("View3DBottom", "", _Strings.LocalizedString("Bottom"), "Drawings\view_bottom_16.png", "Drawings\view_bottom_16.png", Tool.ToolSize.Regular, "", True, True))

            ' Created unchecked and then set from ViewSettings, so the ribbon starts in the same
            ' state as the toolstrip's CheckAutoZoom.
            Dim tAutoZoom = New StateButton("AutoZoom", _Strings.LocalizedString("AutoZoom"), _Strings.LocalizedString("AutoZoom_Tooltip"), "Architectural\auto_zoom_32.png", "Architectural\auto_zoom_32.png", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Large, "", Nothing, False)
            tAutoZoom.Checked = _Building.ViewSettings.AutoZoom3DToSelection
            GroupZoomAngle.Tools.Add(tAutoZoom)

            GroupZoomAngle.Tools.Add(New Button("View3DZoomExtends", "", _Strings.LocalizedString("ZoomExtends"), "Drawings\zoom_extends_16.png", "Drawings\zoom_extends_16.png", Tool.ToolSize.Regular, "", True, True))

            GroupZoomAngle.Tools.Add(New Button("SelectAndFocusElementByName_3D", "", SimpleLocalization.L("Select and focus by name", "Επιλογή και εστίαση με όνομα"), "Drawings\zoom-focus-element-16.png", "Drawings\zoom-focus-element-32.png", Tool.ToolSize.Regular, "", True, True))

            Dim GroupFloorPlans As New RibbonGroup("GroupFloorPlans")
            GroupFloorPlans.Tools.Add(New StateButton("ArchFloorPlans", "", _Strings.LocalizedString("FloorPlans"), "Levels\ground_plan_16.png", "Levels\ground_plan_16.png", Tool.ToolSize.Regular, "", Nothing, _Building.ViewSettings.FloorPlans3D))
            GroupFloorPlans.Tools.Add(New StateButton("ArchFloorPlanPaper", "", _Strings.LocalizedString("FloorPlanPaper"), "Architectural\floor_plan_paper_16.png", "Architectural\floor_plan_paper_16.png", Tool.ToolSize.Regular, "", Nothing, _Building.ViewSettings.FloorPlanPaper3D))

            Dim GroupCustomVisible = New RibbonGroup("GroupCustomVisible", _Strings.LocalizedString("GroupCustomVisible"))
            Dim t = SimpleLocalization.L("Edit opacity", "Παραμετροποίηση διαφάνειας")
            Dim kd = SimpleLocalization.L("Set the opacity percent for each type of elements", "Δώστε βαθμό αδιαφάνειας για κάθε τύπο στοιχείων")
            GroupCustomVisible.Tools.Add(New Button("EditOpacity3D", t, kd, "common\eye16.png", "common\eye32.png", Tool.ToolSize.Large, "", True, True))
            GroupCustomVisible.Tools.Add(New OptionButton("Cyl0", "0", "CylinderFaces", _Strings.LocalizedString("CylinderResolution"), "", "Cyl", Tool.ToolSize.Medium, "CylinderFaces", Nothing, _Building.ViewSettings.CylinderResolution = 0))
            GroupCustomVisible.Tools.Add(New OptionButton("Cyl6", "6", "CylinderFaces", _Strings.LocalizedString("CylinderResolution"), "", "Cyl", Tool.ToolSize.Medium, "CylinderFaces", Nothing, _Building.ViewSettings.CylinderResolution = 6))
            GroupCustomVisible.Tools.Add(New OptionButton("Cyl12", "12", "CylinderFaces", _Strings.LocalizedString("CylinderResolution"), "", "Cyl", Tool.ToolSize.Medium, "CylinderFaces", Nothing, _Building.ViewSettings.CylinderResolution = 12))
            GroupCustomVisible.Tools.Add(New OptionButton("Cyl24", "24", "CylinderFaces", _Strings.LocalizedString("CylinderResolution"), "", "Cyl", Tool.ToolSize.Medium, "CylinderFaces", Nothing, _Building.ViewSettings.CylinderResolution = 24))
            If Debugger.IsAttached Then
                GroupCustomVisible.Tools.Add(New OptionButton("Cyl36", "36", "CylinderFaces", _Strings.LocalizedString("CylinderResolution"), "", "Cyl", Tool.ToolSize.Medium, "CylinderFaces", Nothing, _Building.ViewSettings.CylinderResolution = 36))
            End If

            '' grouping
            '' adding plan editor specific groups
            Dim RibbonGroups As New List(Of RibbonGroup) From
                {
                    GroupView3D, GroupExport3D, groupViewType, GroupProjection, GroupAnimation,
                    GroupZoomAngle, GroupFloorPlans, GroupCustomVisible
                }

            ' Extra tool groups come after the built-in groups in the ribbon tab.
            RibbonGroups.AddRange(_ExtraTools.ExtraViewer3DTools)


            '' for extratools tools, add to command set
            '' so that vdraw knows those
            For Each grp In _ExtraTools.ExtraViewer3DTools
                For Each tl In grp.Tools
                    _ExtraToolsCommandSet.Add(tl.Key.ToLowerInvariant())
                Next
            Next

            '' create the toolset
            _toolset = Toolset.GetToolset("TabModel", _Strings.LocalizedString("Building model"), RibbonGroups)

            ' Groups and individual tools are hidden when the extra tools report them disabled for
            ' 3D, looked up by their lower-cased keys. GetTools(True, True, True) is used so that
            ' nested tools are covered too.
            For Each grp In _toolset.RibbonGroups
                grp.Visible = Not _ExtraTools.ToolProperties.Tool3DDisabled(grp.Key.ToLowerInvariant())
            Next
            For Each tl In _toolset.GetTools(True, True, True)
                tl.Visible = Not _ExtraTools.ToolProperties.Tool3DDisabled(tl.Key.ToLowerInvariant())
            Next

        End Sub

#End Region

        ''' <summary>
        ''' Horizontal center of the document's bounding box, with z set to half the building top: a
        ''' Top of 9 gives z = 4.5. Used as the point views and video frames look at.
        ''' </summary>
        Private ReadOnly Property CenterPoint3D As gPoint
            Get
                Dim pt = Document.GetDocumentBoundingBox().MidPoint
                pt.z = _Building.Top / 2
                Return pt
            End Get
        End Property


#Region "Resketch"

        ''' <summary>
        ''' Applies a batch of changes with a single redraw at the end. Added elements are sketched,
        ''' deleted ones lose their sketch and their selection, and modified ones are rebuilt only
        ''' when their ResketchAfterPropertyChange is True. Any of the three lists may be Nothing.
        ''' </summary>
        Public Sub Resketch(added As List(Of Element), deleted As List(Of Element), modified As List(Of Element))
            '' first make sure that there are no redundancies in added, deleted, modite lists
            '' For example deleted element can not be modified! 

            RemoveRedundant(added, deleted, modified)

            If added IsNot Nothing Then
                added.ForEach(Sub(l) Sketch(l))
            End If

            If deleted IsNot Nothing Then
                deleted.ForEach(Sub(l)
                                    DeleteSketch(l)
                                    If Selected.Contains(l) Then
                                        Selected.Remove(l)
                                    End If
                                End Sub)
            End If

            If modified IsNot Nothing Then
                modified.ForEach(Sub(l)
                                     If l.ResketchAfterPropertyChange Then
                                         DeleteSketch(l)
                                         Sketch(l)
                                     End If
                                 End Sub)
            End If

            RedrawDocument()
        End Sub

        ''' <summary>
        ''' Takes added and deleted elements out of the modified list so none is handled twice:
        ''' added {A} with modified {A,B} leaves modified {B}. The caller's list is changed in
        ''' place.
        ''' </summary>
        Private Sub RemoveRedundant(added As List(Of Element), deleted As List(Of Element), modified As List(Of Element))
            '' can not be added both and deleted both
            If added IsNot Nothing Then
                added.ForEach(Sub(el) modified.Remove(el))
            End If
            If deleted IsNot Nothing Then
                deleted.ForEach(Sub(el) modified.Remove(el))
            End If
        End Sub
#End Region


        ''' <summary>
        ''' A new list is built on every call, so the AddRange in CommandSet never piles up extra
        ''' keys across calls.
        ''' </summary>
        Private ReadOnly Property BaseCommandSet As List(Of String)
            Get
                Return New List(Of String) From {
                    "rotate3d",
                    "viewtop",
                    "viewbottom",
                    "viewfront",
                    "viewback",
                    "viewleft",
                    "viewright",
                    "grid3d",
                    "afterundo",
                    "beforeundo",
                    "afterredo",
                    "beforeredo",
                    "view3dtop",
                    "view3dbottom",
                    "view3dnorth",
                    "view3dsouth",
                    "view3deast",
                    "view3dwest",
                    "view3dnortheast",
                    "view3dsoutheast",
                    "view3dnorthwest",
                    "view3dsouthwest",
                    "dwg3d",
                    "pdf3d",
                    "img3d",
                    "print3d",
                    "recalcrooms",
                    "roomsurfaceshorizontal",
                    "roomsurfacesvertical",
                    "roomsurfacesexterior",
                    "roomsurfacesheated",
                    "roomsurfacesunheated",
                    "roomsurfacesheateddiff",
                    "roomsurfacesground",
                    "roomsurfacesother",
                    "zoomextends3d",
                    "predefinedviewarch",
                    "predefinedviewroomsurfaces",
                    "predefinedviewroomcolorsurfaces",
                    "view3dzoomextends",
                    "presave",
                    "video3d",
                    "editopacity3d",
                    "recalculateroomsurfaces", "vdgc", "animaterotate", "addelementnames"
            }
            End Get
        End Property

        ''' <summary>
        ''' The commands this view answers to: the built-in keys followed by the lower-cased
        ''' extra-tool keys.
        ''' </summary>
        Public ReadOnly Property CommandSet As List(Of String)
            Get
                Dim l = BaseCommandSet
                l.AddRange(_ExtraToolsCommandSet)
                Return l
            End Get
        End Property


#Region "Initiation"

        ''' <summary>
        ''' Creates the VectorDraw control, docks it to fill the container and brings it to front,
        ''' then configures its document. This must run before anything reads Document, because
        ''' outside unit tests Document returns the control's active document.
        ''' </summary>
        Private Sub InitiateVDraw(Container As Control)
            _vd = New VectorDrawBaseControl
            _vd.Name = "vd3d"
            Container.Controls.Add(_vd)
            _vd.Dock = DockStyle.Fill
            _vd.BringToFront()

            InitializeVdDocument()
        End Sub

        ''' <summary>
        ''' Applies the background color from ModelSettings and redraws, so a change of background
        ''' shows at once.
        ''' </summary>
        Public Sub UpdateColors()
            Document.ActiveLayOut.BkColorEx = ModelSettings.Instance.Viewer3dBackColor '' IMPORTANT! order does matter!
            Document.Redraw(True)
        End Sub

        ''' <summary>
        ''' Sets rendering quality, grid, tooltips, grips and selection preview, then restores the
        ''' saved camera and projection from ViewSettings.
        ''' </summary>
        Private Sub InitializeVdDocument()
            If UnitTestsUtil.InUnitTests Then
                dc = New vdDocumentComponent
            End If

            Document.GlobalRenderProperties.CustomRenderTypeName = ""
            Document.RenderingQuality = vdRender.RenderingQualityMode.HighQuality
            Document.EnableAutoGripOn = False 'if true then user grips are enabled when selecting objects
            UpdateColors()

            Document.GridMeasure.GridColor.SystemColor = Color.LightGray
            Document.GridMeasure.MinGridLineDistance = CType(10, System.UInt16)
            Document.GridMeasure.TextSize = CType(2, System.UInt16)
            Document.GridMeasure.Visible = _Building.ViewSettings.View3DGrid
            Document.ShowUCSAxis = False


            '' Mouse tooltip like the vdraw2d viewer, property: 'ShowToolTips'
            Document.ToolTipDispProps.FrameColor = Color.Black
            Document.ToolTipDispProps.FontStyle = New System.Drawing.Font("Segoe UI", 8)
            Document.ToolTipDispProps.BkColor = Color.LightYellow
            Document.ToolTipDispProps.TextColor = Color.Black
            Document.ToolTipDispProps.ToolTipOffset = New System.Drawing.Point(20, 20)
            Document.ToolTipDispProps.ToolTipAligment = StringAlignment.Far
            '' end of Mouse tooltip

            '' Grips
            Document.GlobalRenderProperties.GripSize = 10
            '' End of grips

            Document.GlobalRenderProperties.SelectionPreview = vdRenderGlobalProperties.SelectionPreviewFlags.Default


            '' Do not change? otherwise the model disappears!
            Document.CommandAction.View3D("RENDER")


            '' set point of view/proportions
            If _Building.ViewSettings.View3DMatrix.Trim <> "" Then
                Try
                    Document.ActiveLayOut.World2ViewMatrix.FromString(_Building.ViewSettings.View3DMatrix)
                    Document.ActiveLayOut.ViewSize = _Building.ViewSettings.ViewSize3D
                    Document.ActiveLayOut.ViewCenter = _Building.ViewSettings.ViewCenter3D.TogPoint()
                Catch ex As Exception
                    '' Going with VISE
                    Document.CommandAction.View3D("VISE")
                    Document.ZoomExtents()
                End Try
            Else
                Document.CommandAction.LookAt(New gPoint(0, -15, 10), New gPoint(5, 5, 1))
            End If

            ' Projection is reset to off first and turned on only when the saved setting asks for
            ' perspective. The lens angle is stored as an integer and applied as a double.
            Document.PerspectiveMod = vdRender.VdConstPerspectiveMod.PerspectOFF
            If _Building.ViewSettings.PerspectiveProjection Then
                Document.PerspectiveMod = vdRender.VdConstPerspectiveMod.PerspectON
            End If
            Document.LensAngle = CDbl(_Building.ViewSettings.PerspectiveLensAngle)

            ' These tooltip settings replace the alignment, background and frame assigned earlier
            ' in this method, so these are the values that apply.
            Document.ToolTipDispProps.ToolTipAligment = System.Drawing.StringAlignment.Near
            Document.ToolTipDispProps.BkColor = Color.FromArgb(180, Color.AliceBlue.R, Color.AliceBlue.G, Color.AliceBlue.B)
            Document.ToolTipDispProps.FrameColor = Color.Blue
        End Sub

#End Region


        ''' <summary>
        ''' Maps the building's view type to a VectorDraw render mode. Render, Boundaries, Shades
        ''' and FlatArch all use the shaded Render mode and differ only in how elements are
        ''' sketched. Nothing happens without a document.
        ''' </summary>
        Public Sub SetViewType3D(m As ViewTypes3D)
            If Document Is Nothing Then Exit Sub
            Select Case m
                Case ViewTypes3D.Wireframe
                    Document.RenderMode = vdRender.Mode.Wire3d
                Case ViewTypes3D.Hide
                    Document.RenderMode = vdRender.Mode.Hide
                Case ViewTypes3D.Render, ViewTypes3D.Boundaries, ViewTypes3D.Shades, ViewTypes3D.FlatArch
                    Document.RenderMode = vdRender.Mode.Render
            End Select

        End Sub

#Region "Utilities"

        Public ReadOnly Property VD As VectorDrawBaseControl
            Get
                Return _vd
            End Get
        End Property

        Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
            Get
                Return _toolset
            End Get
        End Property


        ''' <summary>
        ''' Records the tool's new state, then acts on its key. Most toggles flip a ViewSettings
        ''' flag and ask for a resketch. Projection, lens angle and floor-plan keys apply directly
        ''' and skip the resketch. Unknown keys go to the extra tools when they registered them.
        ''' Most comparisons are case-insensitive, but the projection and lens keys must match
        ''' exactly.
        ''' </summary>
        Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
            Dim useCenter As Boolean = False

            ToolSet.UpdateToolState(ToolKey, e)

            Dim Redraw As Boolean = False
            ' Floor_ keys only request a full resketch here.
            If ToolKey.StartsWith("Floor_") Then
                Redraw = True
            ElseIf ToolKey.StartsWith("Room_") Then
                ' Substring(5) strips the five characters of "Room_", so "Room_abc" gives "abc".
                ' The first room whose guid text matches, ignoring case, has its 3D visibility
                ' flipped.
                Dim rguid = ToolKey.Substring(5)
                For Each r In _Building.Rooms
                    If r.guid.ToString().ToLowerInvariant() = rguid.ToLowerInvariant() Then
                        r.VisibleIn3D = Not r.VisibleIn3D
                        Exit For
                    End If
                Next


                'redraw walls of this level
                Redraw = True
            ElseIf ToolKey.ToLowerInvariant() = "DebugBoundingBoxes".ToLowerInvariant() Then
                SketchAll()
            ElseIf ToolKey.ToLowerInvariant() = "AddElementNames".ToLowerInvariant() Then
                SketchAll()
            ElseIf ToolKey.ToLowerInvariant() = "autozoom" Then
                ' Flips the setting and copies it to the toolstrip button under the guard, so the
                ' button's CheckedChanged handler does not flip it back. It then zooms to the
                ' active floor's selection whichever way the toggle went.
                _ChangeByCode = True
                _Building.ViewSettings.AutoZoom3DToSelection = Not _Building.ViewSettings.AutoZoom3DToSelection
                CheckAutoZoom.Checked = _Building.ViewSettings.AutoZoom3DToSelection
                _ChangeByCode = False
                ZoomTo(_Building.ActiveFloor.Selection)

            ElseIf ToolKey.ToLowerInvariant() = "view3dwireframe" Then
                ' Each view-type key checks the matching toolstrip button under the guard, saves
                ' the type and sets the render mode, then resketches at the end of the method.
                _ChangeByCode = True
                RadioWireframe.Checked = True
                RadioHide.Checked = False
                RadioRender.Checked = False
                RadioFlatArch.Checked = False
                _ChangeByCode = False
                _Building.ViewSettings.ViewType3D = ViewTypes3D.Wireframe
                Redraw = True
                SetViewType3D(_Building.ViewSettings.ViewType3D)
            ElseIf ToolKey.ToLowerInvariant() = "view3dhide" Then
                _ChangeByCode = True
                RadioHide.Checked = True
                RadioWireframe.Checked = False
                RadioRender.Checked = False
                RadioFlatArch.Checked = False
                _ChangeByCode = False
                _Building.ViewSettings.ViewType3D = ViewTypes3D.Hide
                Redraw = True
                SetViewType3D(_Building.ViewSettings.ViewType3D)
            ElseIf ToolKey.ToLowerInvariant() = "view3drender" Then
                _ChangeByCode = True
                RadioRender.Checked = True
                RadioWireframe.Checked = False
                RadioHide.Checked = False
                RadioFlatArch.Checked = False
                _ChangeByCode = False
                _Building.ViewSettings.ViewType3D = ViewTypes3D.Render
                Redraw = True
                SetViewType3D(_Building.ViewSettings.ViewType3D)
            ElseIf ToolKey.ToLowerInvariant() = "view3dflatarch" Then
                _ChangeByCode = True
                RadioWireframe.Checked = False
                RadioHide.Checked = False
                RadioRender.Checked = False
                RadioFlatArch.Checked = True
                _ChangeByCode = False
                _Building.ViewSettings.ViewType3D = ViewTypes3D.FlatArch
                Redraw = True
                SetViewType3D(_Building.ViewSettings.ViewType3D)
            ElseIf ToolKey.ToLowerInvariant() = "viewarch" Then
                ''disable/enable archele
                _Building.ViewSettings.ArchElements3D = Not _Building.ViewSettings.ArchElements3D

                ' Enables or disables every tool in the arch-elements group whose key starts with
                ' "arch", following the new ArchElements3D value.
                Dim g As RibbonGroup = ToolSet.GetGroup("GroupArchElements")
                For Each t As Tool In g.Tools
                    If t.Key.ToLowerInvariant().StartsWith("arch") Then
                        t.Enabled = _Building.ViewSettings.ArchElements3D
                    End If
                Next
                RaiseEvent UpdateVisualisedToolset(g, False)
                Redraw = True
            ElseIf ToolKey.ToLowerInvariant() = "archwalls" Then
                '' disable walls, 'ArchElementsTransparency'
                _Building.ViewSettings.Walls3D = Not _Building.ViewSettings.Walls3D
                ' The transparency tool is shown only while walls are shown in 3D.
                ToolSet.GetTool("ArchElementsTransparency").Visible = _Building.ViewSettings.Walls3D
                RaiseEvent UpdateVisualisedToolset(ToolSet.GetTool("ArchElementsTransparency"), False)
                Redraw = True
            ElseIf ToolKey.ToLowerInvariant() = "archdoors" Then
                _Building.ViewSettings.Doors3D = Not _Building.ViewSettings.Doors3D
                Redraw = True
            ElseIf ToolKey.ToLowerInvariant() = "archwindows" Then
                _Building.ViewSettings.Windows3D = Not _Building.ViewSettings.Windows3D
                Redraw = True
            ElseIf ToolKey.ToLowerInvariant() = "archbeams" Then
                _Building.ViewSettings.Beams3D = Not _Building.ViewSettings.Beams3D
                Redraw = True
            ElseIf ToolKey.ToLowerInvariant() = "archcolumns" Then
                _Building.ViewSettings.Columns3D = Not _Building.ViewSettings.Columns3D
                Redraw = True
            ElseIf ToolKey.ToLowerInvariant() = "archslabs" Then
                _Building.ViewSettings.Slabs3D = Not _Building.ViewSettings.Slabs3D
                Redraw = True
            ElseIf ToolKey.ToLowerInvariant() = "archroofs" Then
                _Building.ViewSettings.Roofs3D = Not _Building.ViewSettings.Roofs3D
                Redraw = True
            ElseIf ToolKey.ToLowerInvariant() = "archthermalbridges" Then
                _Building.ViewSettings.ThermalBridges3D = Not _Building.ViewSettings.ThermalBridges3D
                Redraw = True
            ElseIf ToolKey.ToLowerInvariant() = "archtransparency" Then
                _Building.ViewSettings.ArchElementsTransparency = Convert.ToInt32(CType(e, NumericValueChangedEventArgs).Value)
                Redraw = True
            ElseIf ToolKey.ToLowerInvariant() = "archfloorplans" Then
                ' Copies the state to the toolstrip button and returns after updating layer
                ' visibility. No resketch is needed, since only layers are switched.
                _Building.ViewSettings.FloorPlans3D = Not _Building.ViewSettings.FloorPlans3D
                RadioViewFloorPlans.Checked = _Building.ViewSettings.FloorPlans3D
                UpdateFloorPlans(True)
                Return
            ElseIf ToolKey.ToLowerInvariant() = "archfloorplanpaper" Then
                _Building.ViewSettings.FloorPlanPaper3D = Not _Building.ViewSettings.FloorPlanPaper3D
                UpdateFloorPlans(True)
                Return
                ''styles
            ElseIf ToolKey.ToLowerInvariant() = "cyl0" Then
                _Building.ViewSettings.CylinderResolution = 0
                Redraw = True
                useCenter = True
            ElseIf ToolKey.ToLowerInvariant() = "cyl6" Then
                _Building.ViewSettings.CylinderResolution = 6
                Redraw = True
                useCenter = True
            ElseIf ToolKey.ToLowerInvariant() = "cyl12" Then
                _Building.ViewSettings.CylinderResolution = 12
                Redraw = True
                useCenter = True
            ElseIf ToolKey.ToLowerInvariant() = "cyl24" Then
                _Building.ViewSettings.CylinderResolution = 24
                Redraw = True
                useCenter = True
            ElseIf ToolKey.ToLowerInvariant() = "cyl36" Then
                _Building.ViewSettings.CylinderResolution = 36
                Redraw = True
                useCenter = True
            ElseIf ToolKey = "PerspectiveProjection" Then
                _Building.ViewSettings.PerspectiveProjection = True
                Document.PerspectiveMod = vdRender.VdConstPerspectiveMod.PerspectON
                Document.Redraw(False)
            ElseIf ToolKey = "IsometricProjection" Then
                _Building.ViewSettings.PerspectiveProjection = False
                Document.PerspectiveMod = vdRender.VdConstPerspectiveMod.PerspectOFF
                Document.Redraw(False)
            ElseIf ToolKey = "PerspectiveLensAngle" Then
                Dim value = CType(e, NumericValueChangedEventArgs).Value
                _Building.ViewSettings.PerspectiveLensAngle = Convert.ToInt32(value)
                Document.LensAngle = Convert.ToDouble(value)
                Document.Redraw(False)
                Return
            Else
                If _ExtraToolsCommandSet.Contains(ToolKey.ToLowerInvariant()) Then
                    _ExtraTools.UpdateMyToolset(ToolKey, e)
                End If
                Return

            End If

            If Redraw Then
                ResketchAfterViewTypeChange(useCenter)
            End If
        End Sub

        ''' <summary>
        ''' Shows a wait form around the work. A curve-resolution change rebuilds only curved
        ''' sketches. Any other change first checks whether the view type needs rooms, then rebuilds
        ''' everything. DataChanged is raised afterwards either way.
        ''' </summary>
        Public Sub ResketchAfterViewTypeChange(Optional CurveResolutionChanged As Boolean = False)
            Dim wf = New Global.VelmeMex.WindowsForms.WaitForm(_Strings.LocalizedString("Resketching"), _Strings.LocalizedString("Resketching"), Global.VelmeMex.WindowsForms.WaitForm.WaitImages.Delete, 0)
            wf.Show()

            If CurveResolutionChanged Then

                SketchCurved()
            Else
                CheckCalculateForView(_Building.ViewSettings.ViewType3D)
                SketchAll()
            End If


            wf.Close()
            RaiseEvent DataChanged(Nothing, Me)
        End Sub

#End Region


#Region "Print and video"

        Private ReadOnly Property Views3D As List(Of String)
            Get
                Return New List(Of String) From
                    {
                        "viewwalls",
                        "viewwindows",
                        "viewdoors",
                        "viewslabs",
                        "viewcolumns",
                        "viewbeams",
                        "viewthermalbridges",
                        "viewfloorplans",
                        "viewrooms",
                        "viewfloorplanpaper"
                    }
            End Get
        End Property

        Private Sub Print(action As String)
            ' The file name comes from the project file name without its extension, minus
            ' characters StringFunctions.KeepOnlyValidCharacters drops, plus " 3D Model". A
            ' project file "House A.proj" gives "House A 3D Model".
            Dim Filename = StringFunctions.KeepOnlyValidCharacters(System.IO.Path.GetFileNameWithoutExtension(_ExtraTools.Project.FileName)) & " 3D Model"
            Select Case action.ToLowerInvariant()
                Case "dwg3d"
                    Dim save_ = ""
                    ' Saves as an R2000 DWG. OK shows success. Any other result shows the failure
                    ' text, except a Cancel that comes with no error message, which stays silent.
                    Dim saveResult = vdUtil.Documents.SaveDocumentWithDialog(Document, Filename, "", "", AutoCADVersions.R2000, save_)
                    If saveResult = Windows.Forms.DialogResult.OK Then
                        MessageBox.Show(_Strings.LocalizedString("SaveSuccess"), _Strings.LocalizedString("SaveToFile"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf saveResult <> Windows.Forms.DialogResult.Cancel OrElse save_ <> "" Then
                        MessageBox.Show(_Strings.LocalizedString("SaveFail") & vbNewLine & save_, _Strings.LocalizedString("SaveToFile"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Case "img3d"
                    Dim sfd As New System.Windows.Forms.SaveFileDialog
                    sfd.Filter = "PNG files|*.png|JPG files|*.jpg|Bitmap files|*.bmp"
                    sfd.FileName = Filename
                    If sfd.ShowDialog <> Windows.Forms.DialogResult.OK Then
                        Exit Sub
                    End If

                    ' The resolution dialog is offered 1920 × 1080, and the bitmap is rendered at
                    ' whatever size the user confirms.
                    Dim dlg As New Drawings.UI.frmEditImageResolution(Application.Current.Language, 1920, 1080)
                    If dlg.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
                    Using bmp = Drawings.Export.DocumentToImage(Document, dlg.ImageWidth, dlg.ImageHeight, False)
                        ' FilterIndex counts from 1 in the order of the filter string: 2 is JPG, 3
                        ' is BMP, and anything else, including 1, saves PNG.
                        Select Case sfd.FilterIndex
                            Case 2
                                bmp.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                            Case 3
                                bmp.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                            Case Else
                                bmp.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Png)
                        End Select
                    End Using
                    ' The Using block has already disposed the bitmap, so the file is complete
                    ' when the shell opens it.
                    Process.Start(sfd.FileName)
                Case "print3d"
                    Dim pd As New System.Windows.Forms.PrintDialog
                    If pd.ShowDialog <> Windows.Forms.DialogResult.OK Then Return
                    ' Prints the model's extents on the chosen printer in landscape.
                    Document.ActiveLayOut.Printer.PrinterName = pd.PrinterSettings.PrinterName
                    Document.ActiveLayOut.Printer.LandScape = True
                    Document.ActiveLayOut.Printer.PrintExtents()
                    Document.ActiveLayOut.Printer.PrintOut()
            End Select
        End Sub


        Private Sub ProduceVideo()
            'first get center or the building
            Dim el_ As gPoint = Nothing

            Dim look_ As gPoint = CenterPoint3D
            Dim northAngle = Angle.DToR(_Building.NorthAngleDegrees, False)
            Dim distance = 30.0
            Dim saveFolder = "c:\temp\mplayer\"
            Dim fps = 200
            ' The loop runs from 0 to fps inclusive, so 201 frames are written. The first and last
            ' share the same direction, at angles 0 and 2π, on a circle of radius 30 at height 10
            ' around the building center.
            For i = 0 To fps
                el_ = CenterPoint3D.Polar(i * System.Math.PI * 2 / fps, distance)
                el_.z = 10
                Document.CommandAction.LookAt(el_, look_)
                Dim filename_ = saveFolder & FrameIndex(i, 3) & ".png"
                Dim img = Drawings.Export.DocToImage(Document, 1920, 1080, New Geometry.Point(-5, -5, 0, -1, -1), New Geometry.Point(5, 5, 0, -1, -1))
                img.Save(filename_)
            Next
        End Sub

        ''' <summary>
        ''' Pads with leading zeros up to the given width: FrameIndex(7, 3) gives "007". Numbers
        ''' already that long stay as they are, so 1234 gives "1234".
        ''' </summary>
        Private Function FrameIndex(n As Integer, digits As Integer) As String
            Dim s = n.ToString
            While s.Length < digits
                s = "0" & s
            End While
            Return s
        End Function
#End Region


        ''' <summary>
        ''' Fits the view to the combined bounding box of the given elements' sketch figures.
        ''' Nothing happens for Nothing, an empty list, an empty model, or elements that have no
        ''' sketch.
        ''' </summary>
        Public Sub ZoomTo(elements As List(Of Element))
            If elements Is Nothing Then Return
            If elements.Count = 0 Then Exit Sub
            If _Sketches.Count = 0 Then Exit Sub

            Dim sketches = elements.Where(Function(e) e.Visible3D).Select(Function(e) _Sketches.FirstOrDefault(Function(s) s.Element Is e)).ToList() ''Potential issue here with invisible elements in 3dview
            Dim figures As New List(Of vdFigure)
            ' Elements that are visible but have no sketch map to Nothing and are skipped here.
            sketches.ForEach(Sub(s)
                                 If s Is Nothing Then Exit Sub
                                 figures.AddRange(s.Figures)
                             End Sub)
            If figures.Count = 0 Then Exit Sub

            Dim vdSel As New vdSelection()
            For Each fig In figures
                ' Nochecking adds the figures without validation, since they are only used to
                ' compute a bounding box.
                vdSel.AddItem(fig, False, vdSelection.AddItemCheck.Nochecking) '' add to entities!
            Next
            '' get the bounding
            Dim box = vdSel.GetBoundingBox()


            VD.ActiveDocument.ZoomWindow(box.UpperLeft, box.LowerRight)
            VD.ActiveDocument.Redraw(True)
        End Sub

        ''' <summary>
        ''' Handles this view's own commands, case-insensitively. Every command, handled here or
        ''' not, is then passed to the extra tools. Commands starting with "view3d" also set a
        ''' compass view around the building center. The method always returns True.
        ''' </summary>
        Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
            Select Case cmd.ToLowerInvariant()
                Case "SelectAndFocusElementByName".ToLowerInvariant(), "SelectAndFocusElementByName_3D".ToLowerInvariant()
                    RaiseEvent GenericEvent(Me, "SelectAndFocusElementByName_3D", Nothing)
                Case "EditOpacity3D".ToLowerInvariant()
                    Dim els = _ExtraTools.GetElementGroupings.ToList
                    ' Each floor becomes an extra grouping whose selector matches elements on that
                    ' floor, so opacity can be set per floor as well as per element type.
                    els.AddRange(_Building.Floors.Select(Function(f) New ElementGrouping(f.guid.ToString, f.Name, Function(e) e.Floor Is f)).ToList())

                    Dim dlg As New frmTransparencySettings(els, _Building.Elements, AddressOf _Building.ViewSettings.GetElementGroupOpacity)
                    AddHandler dlg.OpacityChanged,
                        Sub(grouping As ElementGrouping, opacity As Integer)
                            _Building.ViewSettings.SetElementGroupOpacity(grouping.Key, opacity)

                            For Each sk In _Sketches.Where(Function(s) grouping.Selector(s.Element)).ToList()
                                Dim elsa = els.Where(Function(grp) grp.Selector(sk.Element)).ToList()
                                ' An element that matches several groupings gets the product of
                                ' their percentages. A 50% type grouping and an 80% floor give 100
                                ' × 1 × 0.5 × 0.8 = 40.
                                Dim percent = 100 * elsa.Aggregate(1.0, Function(p, g) p * _Building.ViewSettings.GetElementGroupOpacity(g.Key) / 100)
                                sk.UpdateOpacity(CInt(percent), True)
                            Next

                            Document.Redraw(True)
                        End Sub
                    ' Shown modeless, so the view updates live with each opacity change while the
                    ' dialog stays open.
                    dlg.Show()


                ' Runs the same document cleanup as SketchAll, without rebuilding any sketches.
                Case "vdgc"
                    Document.Update()
                    Document.GlobalRenderProperties.ResetOpenGLContext()
                    Document.GarbageCollector()
                    Document.GarbageCollector()
                Case "video3d"
                    Dim f As New frmProduceVideo(_Building, _ExtraTools, CenterPoint3D, "building")
                    f.ShowDialog()

                ' Saves the camera to ViewSettings the same way VDraw_ActionEnd does, but raises
                ' no DataChanged.
                Case "presave"
                    _Building.ViewSettings.ViewCenter3D = New Geometry.Point(Document.ActiveLayOut.ViewCenter, _Building.LengthUnit, -1)
                    _Building.ViewSettings.ViewSize3D = Document.ActiveLayOut.ViewSize
                    _Building.ViewSettings.View3DMatrix = Document.ActiveLayOut.World2ViewMatrix.ToString()
                Case "view3dzoomextends"
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.ZoomE_Ex(_vd.ActiveDocument)
                    RedrawDocument()
                Case "dwg3d", "print3d", "img3d"
                    Print(cmd)

                ' Nothing to do locally for undo or redo. The command still reaches the extra
                ' tools below.
                Case "afterundo", "afterredo"

                Case "rotate3d"
                    ' Starts rotation directly, without the first-use help dialog that Rotate3D
                    ' shows.
                    _InCommandAction = True
                    VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Vrot(_vd.ActiveDocument)
                Case "viewtop"
                    _vd.ActiveDocument.CommandAction.View3D("VTOP")
                    RedrawDocument()
                Case "viewbottom"
                    _vd.ActiveDocument.CommandAction.View3D("VBOTTOM")
                    RedrawDocument()
                Case "viewfront"
                    _vd.ActiveDocument.CommandAction.View3D("VFRONT")
                    RedrawDocument()
                Case "viewback"
                    _vd.ActiveDocument.CommandAction.View3D("VBACK")
                    RedrawDocument()
                Case "viewleft"
                    _vd.ActiveDocument.CommandAction.View3D("VLEFT")
                    RedrawDocument()
                Case "viewright"
                    _vd.ActiveDocument.CommandAction.View3D("VRIGHT")
                    RedrawDocument()
                Case "grid3d"
                    ' Toggles the grid, saves its new visibility to ViewSettings and reports the
                    ' change to the host.
                    _vd.ActiveDocument.GridMeasure.Visible = Not _vd.ActiveDocument.GridMeasure.Visible
                    _Building.ViewSettings.View3DGrid = _vd.ActiveDocument.GridMeasure.Visible
                    RedrawDocument()
                    RaiseEvent DataChanged(Nothing, Me)
                ' Turns every architectural element type on in the settings and in the ribbon,
                ' sets the room view mode to polylines, and disables the room-surface filters.
                ' Then it rebuilds the model and reports the change to the host.
                Case "predefinedviewarch"
                    _Building.ViewSettings.ArchElements3D = True
                    _Building.ViewSettings.Walls3D = True
                    _Building.ViewSettings.Doors3D = True
                    _Building.ViewSettings.Windows3D = True
                    _Building.ViewSettings.Columns3D = True
                    _Building.ViewSettings.Beams3D = True
                    _Building.ViewSettings.Slabs3D = True
                    _Building.ViewSettings.Roofs3D = True
                    _Building.ViewSettings.ThermalBridges3D = True
                    _Building.ViewSettings.Obstacles3D = True
                    _Building.ViewSettings.Overhangs3D = True

                    Dim enabledibles = {"ViewArch", "ArchWalls", "ArchDoors", "ArchWindows", "ArchBeams", "ArchColumns", "ArchSlabs", "ArchRoofs", "ArchThermalBridges", "ArchObstacles", "ArchOverhangs"}

                    '' enable arch elements buttons
                    For Each key In enabledibles
                        Dim t As StateButton = _toolset.GetTool(key)
                        t.Checked = True
                        t.Enabled = True
                    Next

                    Dim g = _toolset.GetGroup("GroupArchElements")
                    'roomsurfaces buttons

                    Dim rg As RibbonGroup = _toolset.GetGroup("GroupRoomsView")

                    ''Set option buttons for floor view settings
                    Dim floorVG As PopupMenu = _toolset.GetTool("RoomViewMode")
                    Dim ElementOB As OptionButton = _toolset.GetTool("RoomViewPolylines")
                    ElementOB.Checked = True
                    ' The room view popup takes the icons of its chosen option, so the ribbon
                    ' shows the active room view mode.
                    floorVG.IconSmall = ElementOB.IconSmall
                    floorVG.IconLarge = ElementOB.IconLarge

                    Dim enabledisables = {"roomsurfaceshorizontal", "roomsurfacesvertical", "roomsurfacesexterior", "roomsurfacesheated", "roomsurfacesunheated", "roomsurfacesheateddiff", "roomsurfacesground", "roomsurfacesother"}
                    For Each key In enabledisables
                        Dim t As StateButton = _toolset.GetTool(key)
                        t.Enabled = False
                    Next
                    _toolset.GetTool("roomsurfacestransparency").Enabled = False

                    RaiseEvent UpdateVisualisedToolset(g, False)
                    RaiseEvent UpdateVisualisedToolset(rg, False)
                    SketchAll()
                    RaiseEvent DataChanged(Nothing, Me)

                ' Hides architectural elements and disables their ribbon tools. Enables only the
                ' horizontal and vertical surface filters and the transparency tool, then switches
                ' the room view mode to boundaries.
                Case "predefinedviewroomsurfaces"
                    '' disable arch elements
                    _Building.ViewSettings.ArchElements3D = False
                    Dim enabledibles = {"roomsurfaceshorizontal", "roomsurfacesvertical"}
                    '' enable room surfaces buttons
                    For Each key In enabledibles
                        Dim t As StateButton = _toolset.GetTool(key)
                        t.Enabled = True
                    Next
                    '' enable 'roomsurfacestransparency'
                    _toolset.GetTool("roomsurfacestransparency").Enabled = True

                    'disable other ArchElements
                    Dim disables = {"ArchWalls", "ArchDoors", "ArchWindows", "ArchBeams", "ArchColumns", "ArchSlabs", "ArchRoofs", "ArchThermalBridges", "ArchObstacles", "ArchOverhangs"}
                    For Each key In disables
                        Dim t As StateButton = _toolset.GetTool(key)
                        t.Enabled = False
                    Next

                    '' check/uncheck buttons
                    Dim b2 As StateButton = _toolset.GetTool("ViewArch")
                    b2.Checked = False

                    Dim g = _toolset.GetGroup("GroupArchElements")
                    'roomsurfaces buttons
                    Dim rg As RibbonGroup = _toolset.GetGroup("GroupRoomsView")
                    Dim floorVG As PopupMenu = _toolset.GetTool("RoomViewMode")
                    Dim ElementOB As OptionButton = _toolset.GetTool("RoomViewBoundaries")
                    ElementOB.Checked = True
                    floorVG.IconSmall = ElementOB.IconSmall
                    floorVG.IconLarge = ElementOB.IconLarge

                    Dim disables1 = {"roomsurfacesexterior", "roomsurfacesheated", "roomsurfacesunheated", "roomsurfacesheateddiff", "roomsurfacesground", "roomsurfacesother"}
                    For Each key In disables1
                        Dim t As StateButton = _toolset.GetTool(key)
                        t.Enabled = False
                    Next
                    RaiseEvent UpdateVisualisedToolset(g, False)
                    RaiseEvent UpdateVisualisedToolset(rg, False)
                    SketchAll()
                    RaiseEvent DataChanged(Nothing, Me)
                ' Like the room-surfaces preset, but every room-surface filter is enabled and the
                ' room view mode switches to colored surfaces.
                Case "predefinedviewroomcolorsurfaces"
                    '' disable arch elements
                    _Building.ViewSettings.ArchElements3D = False

                    '' disable other ArchElements
                    Dim disables = {"ArchWalls", "ArchDoors", "ArchWindows", "ArchBeams", "ArchColumns", "ArchSlabs", "ArchRoofs", "ArchThermalBridges", "ArchObstacles", "ArchOverhangs"}
                    For Each key In disables
                        Dim t As StateButton = _toolset.GetTool(key)
                        t.Enabled = False
                    Next

                    '' enable room surfaces buttons
                    Dim enabledibles = {"roomsurfaceshorizontal", "roomsurfacesvertical"}

                    For Each key In enabledibles
                        Dim t As StateButton = _toolset.GetTool(key)
                        t.Enabled = True
                    Next
                    '' activate 'roomsurfacestransparency'
                    _toolset.GetTool("roomsurfacestransparency").Enabled = True


                    '' uncheck arch elements
                    Dim b2 As StateButton = _toolset.GetTool("ViewArch")
                    b2.Checked = False

                    Dim g = _toolset.GetGroup("GroupArchElements")
                    'roomsurfaces buttons
                    Dim rg As RibbonGroup = _toolset.GetGroup("GroupRoomsView")
                    ''Set option buttons for floor view settings
                    Dim floorVG As PopupMenu = _toolset.GetTool("RoomViewMode")

                    Dim ElementOB As OptionButton = _toolset.GetTool("RoomViewColorSurfaces")
                    ElementOB.Checked = True
                    floorVG.IconSmall = ElementOB.IconSmall
                    floorVG.IconLarge = ElementOB.IconLarge

                    Dim enabledisables1 = {"roomsurfacesexterior", "roomsurfacesheated", "roomsurfacesunheated", "roomsurfacesheateddiff", "roomsurfacesground", "roomsurfacesother"}
                    For Each key In enabledisables1
                        Dim t As StateButton = _toolset.GetTool(key)
                        t.Enabled = True
                    Next

                    RaiseEvent UpdateVisualisedToolset(g, False)
                    RaiseEvent UpdateVisualisedToolset(rg, False)
                    SketchAll()
                    RaiseEvent DataChanged(Nothing, Me)
                ' Each call starts or stops the rotation timer. The angle carries on from where it
                ' stopped.
                Case "animaterotate"
                    _animationTimer.Enabled = Not _animationTimer.Enabled
                ' Builds and saves an IFC export of the current sketches.
                Case "appspecificdebugaction"

                    TestIFC()

            End Select


            _ExtraTools.Action(cmd, arg)

            ' Matches the lower-cased command but passes the original text, so "View3DNorth"
            ' reaches SetView unchanged. "view3dzoomextends" also matches this test.
            If cmd.ToLowerInvariant().StartsWith("view3d") Then
                Drawings.View.SetView(Document, cmd, CenterPoint3D, _Building.NorthAngleDegrees)
            End If

            Return True
        End Function

        ''' <summary>
        ''' Enabled and disabled by the "animaterotate" command. Its interval is set in the
        ''' constructor.
        ''' </summary>
        Private WithEvents _animationTimer As New Timer '' animate rotate timer 

        ''' <summary>
        ''' Camera angle in radians around the model center. It grows by 0.03 each tick and is never
        ''' reset.
        ''' </summary>
        Private _lookAtAngle As Double = 0

        ''' <summary>
        ''' Each tick places the eye 10 units from the center of the model's bounding box, at height
        ''' 6, on a circle, looks at the center and redraws. The center is computed again every
        ''' tick, so the orbit follows changes to the model.
        ''' </summary>
        Private Sub AnimateRotateHandler() Handles _animationTimer.Tick
            Dim center = Document.Model.Entities.GetBoundingBox(True, False).MidPoint
            Dim loc = center.Polar(_lookAtAngle, 10)
            loc.z = 6
            Document.CommandAction.LookAt(loc, center)
            Document.Redraw(True)
            _lookAtAngle += 0.03
        End Sub

        ''' <summary>
        ''' Ctrl+W edits the document smoothing angle. Ctrl+Q edits the smoothing angle of every
        ''' polyface, prefilled from the first one found, or 0 when there is none. Both regenerate
        ''' the model and redraw after valid numeric input.
        ''' </summary>
        Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
            If lCtrl And KeyCode = Keys.W Then

                Dim maxAngle As Double = VD.ActiveDocument.SmoothAngle

                ' N0 formatting rounds the prefilled value, so an angle of 30.6 shows as "31".
                Dim text As String = InputBox("Document smooth angle: ", "Smooth angle", maxAngle.ToString("N0"))
                If IsNumeric(text) Then
                    VD.ActiveDocument.SmoothAngle = CType(text, Double)
                    VD.ActiveDocument.CommandAction.RegenAll()
                    VD.ActiveDocument.Redraw(True)
                End If
            End If

            If lCtrl And KeyCode = Keys.Q Then
                Dim maxAngle As Double = 0
                For Each fig As vdFigure In VD.ActiveDocument.Model.Entities
                    If TypeOf fig Is vdPolyface Then
                        maxAngle = CType(fig, vdPolyface).SmoothAngle
                        Exit For
                    End If
                Next

                Dim text As String = InputBox("Smooth angle for vdfigures: ", "vdFigures smooth angle", maxAngle.ToString("N0"))
                If IsNumeric(text) Then
                    For Each fig As vdFigure In VD.ActiveDocument.Model.Entities
                        If TypeOf fig Is vdPolyface Then
                            CType(fig, vdPolyface).SmoothAngle = CType(text, Double)
                        End If
                    Next
                    VD.ActiveDocument.CommandAction.RegenAll()
                    VD.ActiveDocument.Redraw(True)
                End If
            End If
        End Sub

        Private Sub ResketchSolarPaths()
            ' Every SolarPath element is resketched as modified, so the paths follow a new north
            ' angle or location.
            Resketch(Nothing, Nothing, _Building.Elements.OfType(Of SolarPath).Cast(Of Element).ToList)
        End Sub

#Region "Opacity"

        ''' <summary>
        ''' Returns the live list, not a copy, so code in the same assembly sees and can change the
        ''' sketches this view relies on.
        ''' </summary>
        Friend ReadOnly Property Sketches As List(Of Sketches.Sketch)
            Get
                Return _Sketches
            End Get
        End Property

        ''' <summary>
        ''' Uses the same product rule as EditOpacity3D, applied when an element is first sketched.
        ''' Two matching groupings at 50% each give 25. Sketches that stay at 100 are left alone.
        ''' Nothing is applied when the extra tools return no groupings.
        ''' </summary>
        Private Sub ApplyOpacity(sketch As Sketches.Sketch)
            If _ExtraTools.GetElementGroupings Is Nothing Then Exit Sub
            ' At sketch time every matching extra-tools grouping and per-floor grouping is used,
            ' and their percentages are multiplied as in EditOpacity3D.
            Dim groupings = _ExtraTools.GetElementGroupings.ToList()
            groupings.AddRange(_Building.Floors.Select(Function(f) New ElementGrouping(f.guid.ToString, f.Name, Function(e) e.Floor Is f)).ToList())
            Dim opacity = CInt(100 * groupings.Where(Function(g) g.Selector(sketch.Element)).Aggregate(1.0, Function(p, g) p * _Building.ViewSettings.GetElementGroupOpacity(g.Key) / 100))
            If opacity <> 100 Then
                sketch.ApplyOpacity(opacity, False)
            End If
        End Sub

        ''' <summary>
        ''' Saves one grouping's opacity and applies that value directly to each matching sketch,
        ''' without combining it with other matching groupings as EditOpacity3D does.
        ''' </summary>
        Public Sub UpdateOpacity(grouping As ElementGrouping, opacity As Integer)
            _Building.ViewSettings.SetElementGroupOpacity(grouping.Key, opacity)
            _Sketches.Where(Function(s) grouping.Selector(s.Element)).ToList() _
                .ForEach(Sub(sk) sk.UpdateOpacity(opacity, True))
            Me.Document.Redraw(True)
        End Sub

#End Region


        ''' <summary>
        ''' Applies the building's north-angle rotation matrix to each figure, so the sketch is
        ''' turned to match the building's north direction.
        ''' </summary>
        Private Sub SetFiguresRotationForNorthAngle(figures As IEnumerable(Of vdFigure))
            Dim m = _Building.Get3dNorthAngleRotationMatrix()
            figures.ToList().ForEach(Sub(f) f.Transformby(m))
        End Sub


#Region "Test IFC"
        ''' <summary>
        ''' Exports each element that has a sketch as an IFC product made from its figures, adds one
        ''' extra product built from a line, and saves the IFC document to a fixed file path.
        ''' </summary>
        Private Sub TestIFC()
            Dim ifcComponent = New vdIFC.vdIFCComponent()
            Dim ifcDocument = ifcComponent.[New](0)

            Dim site As vdIFC.vdIFCSite = ifcDocument.Project.Site
            For Each e In _Building.Elements
                Dim s = _Sketches.SingleOrDefault(Function(sk) sk.Element Is e)

                ' This expects at most one sketch per element. An element without a sketch is
                ' skipped.
                If s Is Nothing Then Continue For
                Dim entities = New vdEntities(s.Figures.ToArray())

                Dim product = New vdIFC.vdIFCProduct(_vd.ActiveDocument, e.Name, "test", vdIFC.vdIFCProduct.IfcElementTypeName.IfcCenterLineProfileDef, entities)
                site.Products.Add(product)
            Next

            Dim fs = New Geometry.Line(New Geometry.Point(0, 0, 0, -1, -1), New Geometry.Point(1, 1, 0, -1, -1), "").ToVdLine(_vd.ActiveDocument, Nothing, Nothing, Nothing, "", Nothing)
            Dim ent = New vdEntities(New vdFigure() {fs})
            Dim t2 = New vdIFC.vdIFCProduct(_vd.ActiveDocument, "customObject", "test", vdIFC.vdIFCProduct.IfcElementTypeName.None, ent)
            t2.IFCType = "IfcWallStandardCase"
            Dim prop = New vdIFC.vdIFCProperties()
            prop.Properties.Add(New VectorDraw.Professional.vdPrimaries.vdXProperty With {.Name = "test property name", .PropValue = "20 m ²"})
            site.Products.Add(t2)

            ifcComponent.Save(ifcDocument, "C:\Users\demo\Desktop\ifc files\viewer3d.ifc", Nothing)
        End Sub
#End Region

        ''' <summary>
        ''' Paints checked toggle buttons with a solid orange background so their on state is easy
        ''' to see. Every other button keeps the professional renderer's look.
        ''' </summary>
        Public Class ToolstripRenderer
            Inherits ToolStripProfessionalRenderer

            Protected Overrides Sub OnRenderButtonBackground(e As ToolStripItemRenderEventArgs)
                Dim button = CType(e.Item, ToolStripButton)
                ' Only buttons with CheckOnClick get the orange fill. Plain buttons such as pan
                ' and zoom never look checked.
                If button IsNot Nothing AndAlso button.CheckOnClick AndAlso button.Checked Then
                    Dim bounds = New System.Drawing.Rectangle(System.Drawing.Point.Empty, e.Item.Size)
                    e.Graphics.FillRectangle(Brushes.Orange, bounds)
                Else
                    MyBase.OnRenderButtonBackground(e)
                End If
            End Sub
        End Class
    End Class
End Namespace
