' Lets the user place heat recovery ventilators on the active floor, and turns property-grid edits
' and moves of existing elements into undoable changes. Activate takes a snapshot of the floor's
' rooms, builds a reusable preview element and seeds the ribbon elevation. ActionDraw then redraws
' that preview under the snapped cursor on every move, and a non-right MouseUp creates the real
' element and raises it as an AddElementsCommand through UndoableCommand. A right click, the
' context-menu item or a plain Escape ends the tool. The two ribbon numerics are the only source
' of the elevation and angle that placement uses. The shared members return UndoableChange lists
' instead of editing elements directly.
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Piping
Imports vdControls
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Control
Imports VelmeMex.Drawings
Imports VectorDraw.Render
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.WindowsForms
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Products
Imports Model = VelmeMex.Products.Model
Imports Sizing = VelmeMex.Piping.Elements.Sizing
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.XPropertyGrid
Imports VelmeMex.Imaging
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Undo
Imports VelmeMex.Math
Imports VelmeMex.Localization
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Actions
Imports VelmeMex.Reflection
Imports VelmeMex.Architectural.UI
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Heating.Products
Imports VelmeMex.Heating.Elements

Namespace Tools
Public Class HeatRecoveryVentilatorTool
    Implements ITool


    ''' <summary>
    ''' Used only to switch cursors. The three-argument constructor also takes this control's active
    ''' document as the starting document.
    ''' </summary>
    Private ReadOnly _vd As vdFramedControl
    ''' <summary>
    ''' Replaced whenever SetDocument is called. Redraw, the view-action check, the active action
    ''' and preview sketching all use whichever document is current.
    ''' </summary>
    Private document As vdDocument

    Private ReadOnly ActiveProject As HeatingProject
    Private ReadOnly _statusLabel As System.Windows.Forms.Label

    Private _contextMenu As ContextMenuStrip
    Private _cmArrow As ToolStripMenuItem

    ''' <summary>
    ''' Set when a right click opens the menu. The next MouseUp only clears the flag and returns, so
    ''' the click that closes the menu never places an HRV.
    ''' </summary>
    Private _contextMenuIsVisible As Boolean

    Private ReadOnly MyToolset As Toolset

    ''' <summary>
    ''' Loaded lazily on the first MyStrings call with the language current at that moment. Nothing
    ''' resets it, so that language stays for the life of the process.
    ''' </summary>
    Private Shared _Strings As LocalizedStrings

    ''' <summary>
    ''' Preview element that is never added to the building. It is created on the first Activate and
    ''' reused by every later activation.
    ''' </summary>
    Private DummyElement As HeatRecoveryVentilator
    ''' <summary>
    ''' Snapshot taken in Activate and used for hit-testing rooms under the cursor. Rooms added
    ''' while the tool is active are missed until it is activated again.
    ''' </summary>
    Private _rooms As IList(Of Room)
    Private ReadOnly Property DefaultHRVModel As Products.HRVModel
        Get
            ' Reads index 0, so the project's default HRV table must hold at least one model
            ' before the tool previews or places anything.
            Return ActiveProject.DefaultHRVTable.Models(0)
        End Get
    End Property

#Region "Constructor"
    ''' <summary>
    ''' Sets only the project. The control, document, status label, toolset and context menu stay
    ''' Nothing, so cursor, ribbon and drawing members need the other constructor.
    ''' </summary>
    Public Sub New(Project As HeatingProject)
        ActiveProject = Project
    End Sub

    '''<summary>
    ''' Initializes a new instance of the <see cref="HeatRecoveryVentilatorTool"/> class.
    '''</summary>
    Public Sub New(vd As vdFramedControl, project As HeatingProject, ExtraTools As HeatingExtraTools)
        _vd = vd
        document = vd.BaseControl.ActiveDocument
        ActiveProject = project
        _statusLabel = ExtraTools.StatusLabel
        MyToolset = GetToolset()
        InitializeContextMenu()
    End Sub

    Private Sub InitializeContextMenu()
        _contextMenu = New ContextMenuStrip
        ' The menu's only item runs ArrowClick, which ends the tool the same way Escape does.
        _cmArrow = New ToolStripMenuItem(MyStrings("cmnuFinish"), GetImage("Cursors\black_arrow_16.png"))
        _contextMenu.Items.Add(_cmArrow)
        AddHandler _cmArrow.Click, AddressOf ArrowClick
    End Sub
    ''' <summary>
    ''' Creates and return this tool's <see cref="Toolset"/>
    ''' </summary>
    ''' <returns></returns>
    Private Function GetToolset() As Toolset
        ' The key matches the Name property and the key used by SelectedElementToolset.
        Dim Toolset As New Toolset("HeatRecoveryVentilatorTool")

        ' Model tab and groups
        Dim tabModel As New RibbonTab("TabModel", "Model", "", True)
        Toolset.Ribbon.Tabs.Add(tabModel)

        Dim grAirDiffuser As New RibbonGroup("GroupHeatRecoveryVentilator", MyStrings("AirDiffuser"))
        tabModel.Groups.Add(grAirDiffuser)
        ' The keys HRVElevation and HRVAngle are looked up by CurrentElevation and Angle, so
        ' renaming either one breaks those properties. CommandSet also exposes them in lowercase.
        grAirDiffuser.Tools.AddRange(New Tool() {
                New NumericUpDown("HRVElevation", "", 0.35D, 0.05D, 100D, 0D, 50, HorizontalAlignment.Right, 3, "", "Architectural\wall_elevation_16.png") With {.Tooltip = MyStrings("Elevation")},
                New NumericUpDown("HRVAngle", "", 0D, 5D, 360D, -360D, 50, HorizontalAlignment.Right, 1, "", "drawings\angle_16.png") With {.Tooltip = MyStrings("RotationAngle")}})

        Return Toolset
    End Function

#End Region

#Region "ITool implementation"
    Public Event Deactivate(created As List(Of Element)) Implements ITool.Deactivate
    Public Event UndoableCommand(cmd As Undo.Command) Implements ITool.UndoableCommand
    Public Event UpdateVisualisedToolset(sender As Object, projectChanged As Boolean) Implements ITool.UpdateVisualisedToolset

    Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate

        ' Switching to the Add cursor marks placement mode. Reset later switches back to Arrow.
        SetCursor(CursorType.Add)
        _rooms = ActiveProject.Rooms(Nothing, ActiveProject.Building.ActiveFloor)
        ' The preview is built once at the origin with angle and elevation 0 and no room.
        ' ActionDraw overwrites its model, point and angle on every draw.
        If DummyElement Is Nothing Then
            'Create a dummy HRV
            DummyElement = New HeatRecoveryVentilator("Dummy HRV", New Geometry.Point(0, 0, 0),
                            0, 0, DefaultHRVModel.HRVTable, DefaultHRVModel, ActiveProject.Building.ActiveFloor, Nothing, ActiveProject)
        End If
        ' Hidden so the preview sketch shows only the unit and not its legend box.
        DummyElement.LegendVisible = False

        'load current elevation of the default added HRVs
        CurrentElevation(False) = ActiveProject.HeatingSettings.Default_FFL_AirDiffuser
    End Sub

    Public Sub Reset() Implements ITool.Reset
        ' Restores only the cursor. The preview element, the room snapshot and the ribbon values
        ' are kept.
        SetCursor(CursorType.Arrow)
    End Sub

    Public Sub DeactivateTool() Implements ITool.DeactivateTool
        Reset()
        ' A full redraw wipes the last preview figures that ActionDraw left on screen.
        document.Redraw(True)
        ' Passes Nothing because each placed HRV was already reported through UndoableCommand when
        ' it was created.
        RaiseEvent Deactivate(Nothing)
    End Sub

#End Region

    Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
        Get
            Return _contextMenu
        End Get
    End Property
    Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
        Get
            Return MyToolset
        End Get
    End Property
    ''' <summary>
    ''' Rebuilt on every read from the toolset's tool keys in lowercase, so HRVAngle is listed as
    ''' hrvangle.
    ''' </summary>
    Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
        Get
            Dim list As New List(Of String)
            For Each item As Tool In Toolset.GetTools(True, True, True)
                list.Add(item.Key.ToLowerInvariant)
            Next
            Return list
        End Get
    End Property

    ''' <summary>
    ''' Commands routed to this tool are ignored.
    ''' </summary>
    Public Sub Action(command As String, arg As Object) Implements ITool.Action

    End Sub

    Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
        Toolset.UpdateToolState(toolkey, e)
    End Sub

    ''' <summary>
    ''' Runs on each cursor move. It skips drawing during view actions, then computes the snapped
    ''' point, updates the status label and returns the preview figures.
    ''' </summary>
    Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw

        ' Returns no figures while a pan or zoom style view action is running, so no preview is
        ' drawn on top of it.
        If ViewAction Then Return ActionDrawResult.Empty

        Dim act As ActionManager = action
        Dim figures As New List(Of vdFigure)

        Dim currentPoint As aPoint = GetCurrentPoint(act)

        SetCursor(CursorType.Add)

        ' Takes the first snapshot room whose outline contains the point. Where rooms overlap,
        ' list order decides which name is shown.
        Dim r = _rooms.FirstOrDefault(Function(room As Room) room.ArchRoom.Polyline.Includes(currentPoint))
        If r IsNot Nothing Then
            _statusLabel.Text = r.ArchRoom.Name & ": " & currentPoint.Description(3, False)
        Else
            _statusLabel.Text = currentPoint.Description(3, False)
        End If
        figures.AddRange(GetActionDrawFigures(currentPoint, act))

        Return New ActionDrawResult(figures).Drawn(act)
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As System.Windows.Forms.Keys) Implements ITool.ProcessKeyStroke
        ' Only Escape with no Alt, Ctrl or Shift ends the tool. Shift+Escape, for example, is
        ' ignored.
        If Not lAlt And Not lCtrl And Not lShift And KeyCode = Keys.Escape Then
            DeactivateTool()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Nothing to clear because preview figures are rebuilt from scratch on every ActionDraw.
    ''' </summary>
    Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
    End Sub
    Public Sub PrefilterCommand(cmd As Command) Implements ITool.PrefilterCommand
        'Do nothing here
    End Sub

    Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
        Get
            Return GetType(HeatRecoveryVentilator)
        End Get
    End Property
    Public ReadOnly Property Name As String Implements ITool.Name
        Get
            Return "HeatRecoveryVentilatorTool"
        End Get
    End Property
    Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument
        Me.document = document
    End Sub
    ''' <summary>
    ''' Only returns early. Placement happens on MouseUp, so a press followed by a drag still places
    ''' where the button is released.
    ''' </summary>
    Public Sub MouseDown(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown

        If e.Button <> MouseButtons.Left Then Exit Sub
        If ViewAction Then Exit Sub

        If _contextMenuIsVisible Then

            Exit Sub
        End If
    End Sub
    Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp

        If _contextMenuIsVisible Then
            _contextMenuIsVisible = False
            Exit Sub
        End If

        ' Opens the menu at the screen cursor position and records that it is open.
        If e.Button = MouseButtons.Right Then
            _contextMenuIsVisible = True
            _contextMenu.Show(System.Windows.Forms.Cursor.Position)
        Else
            ' Any button other than right, including the middle one, places an HRV unless a view
            ' action is running.
            If ViewAction Then Exit Sub

            ' Uses the same snapped point calculation as the preview, so the element lands where
            ' the preview was drawn.
            Dim act As ActionManager = document.ActiveLayOut.ActiveAction
            Dim point As aPoint = GetCurrentPoint(act)

            ' The room is Nothing when the point lies outside every room, and the element is then
            ' created without a room.
            Dim r = _rooms.FirstOrDefault(Function(room As Room) room.ArchRoom.Polyline.Includes(point))
            AddHeatRecoveryVentilator(point, r)

        End If
    End Sub

    Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

    End Sub
    ''' <summary>
    ''' A single selection gets the full model, layout and legend editor. A multiple selection gets
    ''' only three legend properties under their own category.
    ''' </summary>
    Public Sub InitializePropertyGrid(proGrid As XPropertyGrid,
                                      Selection As List(Of Element)) Implements ITool.InitializePropertyGrid
        proGrid.Initialize(New String() {}, True, False)

        If Selection.Count = 1 Then
            ' Implicit narrowing: the selected element must be a HeatRecoveryVentilator or the
            ' assignment throws.
            Dim element As HeatRecoveryVentilator = Selection(0)

            proGrid.AddProperties(New String() {"Name", "FlatName", "Room", "ModelBrandName", "ModelSeriesName", "UNBOUND_ModelTable", "Model", "ModelSizing",
                                  "ModelURL", "ModelGSearch", "ModelDimensions", "Point",
                                  "Elevation", "Angle",
                                  "LegendVisible", "LegendPoint", "LegendAngle", "LegendTextHeight"}, True, True)

            With proGrid.Properties("UNBOUND_ModelTable")
                .Category = "Cat_Model"
                .ButtonImage = GetImage("common\table.png")
                .EditorType = EditorTypes.Button
                ' Shows "-" when the element has no model table. The real table is chosen through
                ' the button editor handled by PropertyGridButtonClicked.
                .UnboundValue = If(element.ModelTable IsNot Nothing, element.ModelTable.Name, "-")
            End With

            With proGrid.Properties("ModelURL")
                .ButtonImage = GetImage("common\PDF.png")
                .EditorType = EditorTypes.Button
                .AllowEdit = True
            End With

            With proGrid.Properties("ModelGSearch")
                .ButtonImage = GetImage("common\firefox-go-blue16.png")
                .EditorType = EditorTypes.Button
                .AllowEdit = True
            End With

            With proGrid.Properties("Model")
                .Category = "Cat_Model"
                .EditorType = EditorTypes.Combobox
                .ComboBoxStyle = ComboBoxStyle.DropDownList
                .ComboBoxItems.Clear()
                If element.ModelTable IsNot Nothing Then
                    .ComboBoxItems.AddRange(element.ModelTable.Models.Select(Function(m) New XComboItem(m.Name, m)))
                End If
                ' Model can be edited only when sizing is ByUser. PropertyGrid_ChangedData
                ' re-evaluates this whenever ModelSizing changes.
                .AllowEdit = element.ModelSizing = Sizing.ByUser
            End With

            With proGrid.Properties("Point")
                .Category = "Cat_Layout"
                .EditorType = EditorTypes.SubObject
                .AddSubProperties(New String() {"X", "Y"}, True, False)
            End With

            With proGrid.Properties("LegendPoint")
                .Category = "Cat_LegendBox"
                .EditorType = EditorTypes.SubObject
                .AddSubProperties(New String() {"X", "Y"}, True, False)
            End With

            ' With NoneObject the whole legend category is hidden. With ToAllObjects only
            ' per-object visibility and text height are hidden, leaving legend point and angle.
            ' PerObjectCase leaves every legend property visible.
            Select Case ActiveProject.HeatingSettings.ObjectLegendEnum
                Case CentralHeating.ProjectShowObjectsLegend.NoneObject
                    proGrid.HideCategory("Cat_LegendBox")
                Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                    proGrid.Properties("LegendVisible").Visible = False
                    proGrid.Properties("LegendTextHeight").Visible = False
                Case CentralHeating.ProjectShowObjectsLegend.PerObjectCase

            End Select


        Else
            'Add specific properties for this tool here
            proGrid.AddProperties(New String() {"LegendVisible", "LegendAngle", "LegendTextHeight"}, True, True)
            ' Sets all three legend properties to the same category so the multi-selection grid
            ' groups them together.
            proGrid.Properties("LegendVisible").Category = "cat_legend"
            proGrid.Properties("LegendAngle").Category = "cat_legend"
            proGrid.Properties("LegendTextHeight").Category = "cat_legend"
        End If
    End Sub

    ''' <summary>
    ''' Turns one grid edit into undoable changes without modifying the element. The match is
    ''' case-insensitive. Only unbound_modeltable and model produce entries, so every other property
    ''' returns an empty list, and a Nothing table value adds nothing.
    ''' </summary>
    Public Shared Function GetPropertyChanges(propGrid As XPropertyGrid,
                                              dif As HeatRecoveryVentilator,
                                              propertyName As String,
                                              NewValue As Object) As List(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)
        Select Case propertyName.ToLowerInvariant()
            Case "unbound_modeltable"
                Dim previousModelTable As Object = dif.ModelTable
                Dim previousModel As Object = dif.Model
                If NewValue IsNot Nothing Then
                    changes.Add(New UndoableChange(dif,
                                                   "ModelTable", NewValue, previousModelTable, Nothing, ""))
                    ' Index 0 is safe because this branch has just added the list's only entry.
                    changes(0).ElementModified = dif
                End If

            Case "model"
                changes.Add(New UndoableChange(dif,
                                               "Model", NewValue, dif.Model, Nothing, ""))

        End Select
        Return changes
    End Function


    Public Shared Sub PropertyGrid_ChangedData(propGrid As XPropertyGrid,
                                               command As Command,
                                               propertyItem As PropData,
                                               BoundObject As HeatRecoveryVentilator)
        ' Runs after a change has been applied and refreshes editors that depend on it. The full
        ' grid refresh at the end happens for every property.
        Select Case propertyItem.FullPath.ToLowerInvariant
            Case "modelsizing"
                propGrid.Properties("Model").AllowEdit = BoundObject.ModelSizing = Sizing.ByUser
            Case "unbound_modeltable"
                With propGrid.Properties("Model")
                    ' Rebuilds the model choices from the element's new table and shows its
                    ' current model as the unbound value.
                    .ComboBoxItems.Clear()
                    If BoundObject.ModelTable IsNot Nothing Then
                        .ComboBoxItems.AddRange(BoundObject.ModelTable.Models.Select(Function(m) New XComboItem(m.Name, m)))
                    End If
                    .UnboundValue = BoundObject.Model
                End With
                propGrid.UpdateComboItems("Model")
            Case "model"
                'a model is selected that changes the product
                Dim hasModel = BoundObject.Model IsNot Nothing

        End Select

        propGrid.UpdateProperties(False, False)
    End Sub
    ''' <summary>
    ''' Handles button editors. ModelURL and ModelGSearch launch the shell and return no changes.
    ''' The table button opens a dialog and returns changes for every selected HRV.
    ''' </summary>
    Public Function PropertyGridButtonClicked(propertyGrid As XPropertyGrid,
                                              propertyPath As String,
                                              propertyFullPath As String,
                                              selection As List(Of HeatRecoveryVentilator),
                                              project As HeatingProject,
                                              Optional VDControl3D As VectorDrawBaseControl = Nothing) As List(Of UndoableChange)

        Dim changes As New List(Of UndoableChange)
        Dim dif = selection(0)
        Select Case propertyPath.ToLowerInvariant
            Case "modelurl"
                Dim URL As String = VelmeMex.Reflection.PropertiesUtil.GetPropertyValue("ModelURL", dif.Model)
                ' Errors from launching the URL are swallowed, so an empty or invalid URL simply
                ' does nothing.
                Try
                    System.Diagnostics.Process.Start(URL)
                Catch ex As Exception
                End Try

            Case "modelgsearch"
                Dim searchText As String = VelmeMex.Reflection.PropertiesUtil.GetPropertyValue("ModelGSearch", dif.Model)
                Try
                    ' A Nothing search text becomes an empty query, and the text is escaped first,
                    ' so "HRV 350" is sent as "HRV%20350".
                    System.Diagnostics.Process.Start("http://www.google.com/search?q=" & Uri.EscapeDataString(If(searchText, "")))
                Catch ex As Exception
                End Try
            Case "unbound_modeltable"
                If selection.Count <= 0 Then Exit Select
                Dim element = selection(0)
                ' The dialog is seeded from the first element's model, and the model chosen there
                ' is applied to the whole selection.
                Dim chosenModel = SelectModel(DirectCast(element, HeatRecoveryVentilator))
                If chosenModel Is Nothing Then Exit Select
                For Each hrv As HeatRecoveryVentilator In selection
                    changes.Add(New UndoableChange(hrv,
                                                   "ModelTable", chosenModel.Table, hrv.ModelTable))
                    ' Every selected element gets the new table, but only ByUser elements also get
                    ' the chosen model. The rest keep their current model.
                    If hrv.ModelSizing = Sizing.ByUser Then
                        changes.Add(New UndoableChange(hrv,
                                                       "Model", chosenModel, hrv.Model, Nothing))
                    End If
                    ' These grid updates repeat for each element with the same table and models,
                    ' so the grid ends up showing the chosen table's model list.
                    propertyGrid.Properties("UNBOUND_ModelTable").UnboundValue = chosenModel.Table.Name
                    With propertyGrid.Properties("Model")
                        .ComboBoxItems.Clear()
                        For Each mod1 In chosenModel.Table.Models

                            .ComboBoxItems.Add(New XComboItem(mod1.Name, mod1))
                        Next
                    End With
                    propertyGrid.UpdateComboItems("Model")

                Next

        End Select
        Return changes
    End Function

    Private Sub SetCursor(cursor As CursorType)
        _vd.SetCursor(cursor)
    End Sub
    ''' <summary>
    ''' Returns the localized string of this tool for the given key
    ''' </summary>
    ''' <param name="key">The key of the string</param>
    ''' <param name="params">Parameters of the string</param>
    ''' <returns>The localized string</returns>
    Public Shared Function MyStrings(key As String, ParamArray params As String()) As String
        ' The resource name includes the language, so the language "en" loads
        ' "Heating\HeatRecoveryVentilatorTool_en".
        If _Strings Is Nothing Then _Strings = New LocalizedStrings($"Heating\HeatRecoveryVentilatorTool_{Applications.Application.Current.Language}")

        Return _Strings.LocalizedString(key, params)
    End Function

    ''' <summary>
    ''' Returns a toolset holding just an empty Model tab. Its key matches the placement tool's key.
    ''' </summary>
    Public Shared Function SelectedElementToolset(Diffuser As HeatRecoveryVentilator) As Toolset
        Dim newToolset As New Toolset("HeatRecoveryVentilatorTool")

        ' Model tab and groups
        Dim tabModel As New RibbonTab("TabModel", "Model", "", True)
        newToolset.Ribbon.Tabs.Add(tabModel)

        Return newToolset
    End Function

    ''' <summary>
    ''' Uses the current model's category to list the project's product tables, then shows a modal
    ''' dialog preselecting that model. Returns Nothing if the dialog is not confirmed with OK.
    ''' </summary>
    Private Shared Function SelectModel(element As HeatRecoveryVentilator) As Model
        Dim category = Manager.Instance.GetModelCategory(element.Model)
        Dim tables = element.Project.GetProductTables(category)
        Dim frm As New VelmeMex.Products.UI.frmSelectProjectProducts(category, tables, element.Project)
        If frm.ShowDialog(element.Model) = DialogResult.OK Then
            Return frm.SelectedModel
        Else
            Return Nothing
        End If
    End Function
    Private ReadOnly Property ViewAction As Boolean
        Get
            ' True while the document runs a view action. Drawing and placement both back off
            ' during it.
            Return Architectural.Tools.Util.IsInViewAction(document)
        End Get
    End Property
    Private Sub ArrowClick(sender As Object, e As EventArgs)
        DeactivateTool()
    End Sub

#Region "Properties of the tool"
    ''' <summary>
    ''' Always returns the default table's first model, so every placed HRV starts with that model
    ''' whatever was selected before.
    ''' </summary>
    Private ReadOnly Property SelectedModel As Products.HRVModel
        Get
            Return DefaultHRVModel
        End Get

    End Property

    ''' <summary>
    ''' Gets or sets the elevation FFL (of the floor) for the added HRV
    ''' </summary>
    Public Property CurrentElevation(Optional updateToolset As Boolean = True) As Double
        Get
            ' The control stores a Decimal, which is converted both ways here.
            Return CType(Toolset.GetTool("HRVElevation"), NumericUpDown).Value
        End Get
        Set(value As Double)
            CType(Toolset.GetTool("HRVElevation"), NumericUpDown).Value = CDec(value)
            ' Activate passes False so that seeding the default elevation does not raise a refresh
            ' event. User-facing sets notify the host to redraw the control.
            If updateToolset Then RaiseEvent UpdateVisualisedToolset(Toolset.GetTool("HRVElevation"), False)
        End Set
    End Property

    Private ReadOnly Property Angle As Double
        Get
            ' Read at each preview draw and at placement, so an angle change shows on the next
            ' mouse move.
            Return MyToolset.GetTool(Of NumericUpDown)("HRVAngle").Value
        End Get
    End Property
#End Region

#Region "ActionDraw Procedure"
    ''' <summary>
    ''' Returns a new empty list whatever floor or flat is passed, so the anchor search in
    ''' GetMoveChanges finds nothing.
    ''' </summary>
    Private Shared Function GetAnchorPoints(Floor As Floor, Optional Flat As Architectural.Elements.Flat = Nothing) As List(Of aPoint)
        Dim points As New List(Of aPoint)

        Return points
    End Function

    Private Function GetActionDrawFigures(point As aPoint, act As BaseAction) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        ' The shared preview element is changed in place on every draw, never copied.
        DummyElement.Model = DefaultHRVModel
        DummyElement.Point = point
        DummyElement.Angle = Angle

        ' Only the Preview sketch's figures are taken. ActionDraw hands them back as this frame's
        ' drawing.
        figures.AddRange(DummyElement.GetSketch(document, False, Sketcher2D.SketchType.Preview).Figures)

        Return figures

    End Function

#End Region

#Region "Toolpoint"
    Private Function GetCurrentPoint(act As BaseAction) As aPoint
        ' Converts the action's ortho point using the building's length unit. The unsnapped X and
        ' Y are kept, with Z set to 0, before any grid snapping.
        Dim currentPoint = New aPoint(act.OrthoPoint, ActiveProject.Building.LengthUnit)
        currentPoint.UnsnappedPoint = New Geometry.Point(currentPoint.X, currentPoint.Y, 0)

        ' Grid snapping applies only when the building's snap settings enable it, using their grid
        ' step.
        If ActiveProject.Building.SnapSettings.SnapToGrid Then
            currentPoint.SnapToGrid(ActiveProject.Building.SnapSettings.GridStep)
        End If
        Return currentPoint
    End Function

#End Region

    Private Sub AddHeatRecoveryVentilator(point As aPoint, room As Room)
        Dim labeler As New ElementLabeler(ActiveProject.Building)
        ' The labeler derives the next free HRV name from the building's elements.
        Dim newName = labeler.GetNewHeatRecoveryVentilatorName

        ' Angle and elevation come from the ribbon. ModelSizing is forced to ByUser so the Model
        ' combo stays editable in the grid.
        Dim element As New HeatRecoveryVentilator(newName, point, Angle, CurrentElevation, SelectedModel.HRVTable, SelectedModel, ActiveProject.Building.ActiveFloor, room, ActiveProject) With {
            .ModelSizing = Sizing.ByUser}
        ' The element is added through an undoable list change and is not inserted directly. The
        ' description reads as the new name followed by " added".
        Dim cmd As New AddElementsCommand(UndoableChange.AddToList(element, ActiveProject.Building.Elements), newName & " added")
        ' Geometry is computed before the command is raised.
        element.UpdateGeometry()
        RaiseEvent UndoableCommand(cmd)

        ' Brings back the Arrow cursor. The next ActionDraw switches to Add again, so the tool
        ' stays active for the next placement.
        Reset()

    End Sub

    ''' <summary>
    ''' Builds the changes for dragging an existing element, covering either its legend or its body
    ''' with its room and connected pipes. It shows a tooltip for body moves and returns the list
    ''' without applying it.
    ''' </summary>
    Public Shared Function GetMoveChanges(fromPoint As aPoint,
                                          toPoint As aPoint,
                                          project As HeatingProject,
                                          element As AirDiffuser,
                                          offset As Double,
                                          tooltip As Architectural.UI.Tooltip) As List(Of UndoableChange)

        Dim changes As New List(Of UndoableChange)
        Dim desc = $"{element.Name} Moved"
        ' Both displaced points are computed first, but only the branch chosen below uses each
        ' one.
        Dim newLegendPoint As Geometry.Point = element.LegendPoint.GetDisplaced(fromPoint, toPoint)
        Dim newPoint As Geometry.Point = element.Point.GetDisplaced(fromPoint, toPoint)

        ' The legend moves when the drag starts on a legend-type point or inside the legend's
        ' bounding box. Otherwise the body and its pipes move.
        If fromPoint.Type = aPoint.PointType.Legend OrElse (element.LegendBoundingBox IsNot Nothing AndAlso element.LegendBoundingBox.IsPointInside(fromPoint)) Then
            changes.Add(New UndoableChange(element, "LegendPoint",
                                           New Geometry.Point(newLegendPoint), element.LegendPoint))
        Else

            'Target room = room that includes point toPoint
            Dim targetRoom = element.Floor.Building.GetRooms(element.Floor).
                FirstOrDefault(Function(r As Architectural.Elements.Room) r.IsPointInside(toPoint, 0.05))

            ' A room change is recorded only when the point lands in a room that differs from the
            ' element's current room, or the element has no room. Dropping the HRV outside every room keeps its
            ' current room. targetRoom is an architectural room, so it is compared with ArchRoom
            ' and mapped back through project.GetRoom.
            If targetRoom IsNot Nothing AndAlso (element.Room Is Nothing OrElse targetRoom IsNot element.Room.ArchRoom) Then
                ' Description built for a room change. For example, entering another flat gives
                ' the moved text, then the flat clause with a trailing comma, then the room
                ' clause.
                desc = MyStrings("Msg_ElementMovedTo", element.Name)
                ' The flat clause is added only when the target room's flat differs from the
                ' current room's flat. A missing current room compares as Nothing.
                If targetRoom.Flat IsNot Nothing AndAlso targetRoom.Flat IsNot element.Room?.ArchRoom.Flat Then
                    desc = $"{desc} {MyStrings("Msg_Flat", targetRoom.Flat.Name)},"
                End If
                desc = $"{desc} {MyStrings("Msg_Room", targetRoom.Name)}"

                changes.Add(New UndoableChange(element, "Room",
                                               project.GetRoom(targetRoom), element.Room, Nothing, ""))

            End If
            'Find an anchor point of the target room near the new point
            Dim targetAnchorPoint = GetAnchorPoints(element.Floor, targetRoom?.Flat).FirstOrDefault(Function(p) p.Distance2D(newPoint) < offset)

            ' In the body branch a point change is always recorded, whether or not the room
            ' changed.
            changes.Add(New UndoableChange(element, "Point",
                                           New Geometry.Point(newPoint), element.Point))


            ' For each connected pipe, the segment touching this element is its first segment, or
            ' its last one when the pipe ends at the element. A pipe editor then computes that
            ' segment's move changes.
            For Each cp As ConnectionPipe In element.ConnectedPipes
                Dim elementConnectionSegment = cp.Polyline.FirstSegment
                If cp.ToElement Is element Then elementConnectionSegment = cp.Polyline.LastSegment
                Dim editor = New Piping.Tools.ConnectionPipeEditor(New PipeTool)
                changes.AddRange(editor.GetLineSegmentMoveChanges(fromPoint, toPoint,
                                                                  elementConnectionSegment,
                                                                  cp, False, offset, element.Name))

            Next

            ' Shown only for body moves. Legend moves return their change without any tooltip.
            tooltip.Show(desc, ToolTipIcon.Info, 3)

        End If

        Return changes
    End Function
End Class
End Namespace
