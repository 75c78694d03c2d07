' Implements an interactive drawing tool that places air diffusers on the active floor, plus
' shared helpers that edit, inspect and move diffusers that already exist. While the tool is
' active, ActionDraw sketches a preview diffuser under the cursor each frame and shows the room
' under it in the status label. A left mouse-up builds a real diffuser at the same snapped point
' and hands it to the host as an undoable add command. Activate must run before ActionDraw or
' MouseUp, because it loads the room list and creates the preview element both of them use. The
' Shared members fill the property grid, turn grid edits and drags into UndoableChange lists, and
' draw move previews.
Imports System.Drawing
Imports Infragistics.Win.UltraWinTree
Imports VelmeMex.Applications
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Drawings
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Products
Imports VelmeMex.Heating.UI
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Tools
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports vdControls
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Namespace Tools
''' <summary>
''' Placement tool for air diffusers; the chosen operation and installation type fix its name and
''' the values given to each diffuser it creates.
''' </summary>
Public Class AirDiffuserTool

#Region "Fields"

    Implements ITool

    Private ReadOnly _vd As vdFramedControl
    ''' <summary>
    ''' Drawing document that is redrawn and queried for view actions; SetDocument can replace it
    ''' after construction.
    ''' </summary>
    Private document As vdDocument
    Private ReadOnly ActiveProject As HeatingProject
    Private ReadOnly _statusLabel As System.Windows.Forms.Label

    Private _contextMenu As ContextMenuStrip
    Private _cmArrow As ToolStripMenuItem
    ''' <summary>
    ''' Set when the right-button menu opens, so that the next mouse-up only closes the menu instead
    ''' of placing a diffuser.
    ''' </summary>
    Private _contextMenuIsVisible As Boolean

    Private ReadOnly _toolset As Toolset

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Stores only the project. The control, toolset, status label and context menu stay Nothing,
    ''' so members that touch them need the other constructor.
    ''' </summary>
    Public Sub New(ByVal Project As HeatingProject)
        ActiveProject = Project
    End Sub

    Public Sub New(ByVal vd As vdFramedControl, ByVal project As HeatingProject, ByVal operation As DiffuserOperation, ByVal installation As DiffuserInstallation, ByVal ExtraTools As HeatingExtraTools)
        _vd = vd
        ' VB names are not case-sensitive, so Document here assigns the private document field.
        Document = vd.BaseControl.ActiveDocument
        ActiveProject = project
        _statusLabel = ExtraTools.StatusLabel
        _DiffuserOperation = operation
        _DiffuserInstallation = installation
        ' The toolset must exist before Activate, because CurrentElevation and Angle read their
        ' values from its controls.
        _toolset = GetToolset()
        InitializeContextMenu()

    End Sub

    Private Sub InitializeContextMenu()
        _contextMenu = New ContextMenuStrip()

        ' The menu's single Finish item ends the tool in the same way as Escape does.
        _cmArrow = New ToolStripMenuItem(Strings("cmnuFinish"), Utils.GetImage("Cursors\black_arrow_16.png"))
        _contextMenu.Items.Add(_cmArrow)
        AddHandler _cmArrow.Click, AddressOf ArrowClick

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Takes the first model of the project's default diffuser table; both the preview and every
    ''' placed diffuser use it.
    ''' </summary>
    Private ReadOnly Property DefaultAirDiffuserModel As AirDiffuserModel
        Get
            Return CType(ActiveProject.DefaultAirDiffuserTable.Models(0), AirDiffuserModel)
        End Get
    End Property

    Private Function GetToolset() As Toolset
        Dim toolset As Toolset = New Toolset("AirDiffuserTool")

        Dim tabModel As New RibbonTab("TabModel", "Model", "", True)
        toolset.Ribbon.Tabs.Add(tabModel)

        Dim groupAirDiffuser As RibbonGroup = New RibbonGroup("GroupAirDiffuser", AirDiffuserTool.Strings("AirDiffuser"))
        tabModel.Groups.Add(groupAirDiffuser)

        ' The control keys "AirDiffuserElevation" and "AirDiffuserAngle" are the lookups
        ' CurrentElevation and Angle depend on, and CommandSet exposes them in lower case.
        Dim sb As New NumericUpDown("AirDiffuserElevation", "", 0.35D, 0.05D, 100.0D, 0.0D, 50, HorizontalAlignment.Right, 3, "", "Architectural\wall_elevation_16.png")
        sb.Tooltip = Strings("Elevation")

        Dim ba As NumericUpDown
        ba = New NumericUpDown("AirDiffuserAngle", "", 0, 5, 360, -360D, 50, HorizontalAlignment.Right, 1, "", "drawings\angle_16.png")
        ba.Tooltip = Strings("RotationAngle")

        groupAirDiffuser.Tools.AddRange(New Tool() {sb, ba})

        Return toolset
    End Function

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Prepares per-activation state: the cursor, the room list used for hit-testing, the reused
    ''' preview element and the starting elevation.
    ''' </summary>
    Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate
        SetCursor(CursorType.Crosshair)

        ' Rooms are captured once per activation for the active floor only, so rooms added or a
        ' floor switched later are not seen until the tool is activated again.
        _rooms = ActiveProject.Rooms(Nothing, ActiveProject.Building.ActiveFloor)

        ' The preview is created once and kept across activations; it starts at the origin with
        ' zero angle and elevation and no room, and ActionDraw moves it to the cursor each frame.
        If _AirDiffuserPreview Is Nothing Then _
           _AirDiffuserPreview = New AirDiffuser("Dummy Diffuser", New VelmeMex.Geometry.Point(0.0, 0.0, 0.0, -1, -1),
                                                                0.0, 0.0, DefaultAirDiffuserModel.AirDiffuserTable,
                                                                                DefaultAirDiffuserModel, ActiveProject.Building.ActiveFloor,
                                                                                Nothing, ActiveProject)

        ' Hides the preview's legend box so only the diffuser symbol follows the cursor.
        _AirDiffuserPreview.LegendVisible = False

        ' Set default values

        CurrentElevation(False) = ActiveProject.HeatingSettings.Default_FFL_AirDiffuser
    End Sub

    Public Sub Reset() Implements ITool.Reset
        SetCursor(CursorType.Arrow)
    End Sub

    ''' <summary>
    ''' Redraw clears the last preview figures from the screen before the host is told, through
    ''' Deactivate, that the tool has ended.
    ''' </summary>
    Public Sub DeactivateTool() Implements ITool.DeactivateTool
        Reset()
        document.Redraw(True)
        RaiseEvent Deactivate(Nothing)
    End Sub

    Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
        Get
            Return _contextMenu
        End Get
    End Property

    Public ReadOnly Property Toolset() As Toolset Implements ITool.Toolset
        Get
            Return _toolset
        End Get
    End Property

    Public ReadOnly Property CommandSet() As List(Of String) Implements ITool.CommandSet
        Get
            Dim result As List(Of String) = New List(Of String)
            ' Each command is a tool key in lower case, for example "airdiffuserelevation" and
            ' "airdiffuserangle".
            For Each tool As Tool In Toolset.GetTools(True, True, True)
                result.Add(tool.Key.ToLowerInvariant)
            Next
            Return result
        End Get
    End Property

    Public Sub Action(ByVal command As String, ByVal arg As Object) Implements ITool.Action

    End Sub

    Public Sub UpdateMyToolset(ByVal toolkey As String, ByVal e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
        Toolset.UpdateToolState(toolkey, e)
    End Sub

    ''' <summary>
    ''' Runs on each cursor move and returns the preview figures. Nothing is drawn while a view
    ''' action such as pan or zoom is in progress.
    ''' </summary>
    Public Function ActionDraw(ByVal sender As Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw

        If ViewAction Then Return ActionDrawResult.Empty
        Dim bact As BaseAction = DirectCast(action, ActionManager)
        Dim figs As List(Of vdFigure) = New List(Of vdFigure)
        Dim point As aPoint = GetCurrentPoint(bact)
        SetCursor(CursorType.Crosshair)

        ' If rooms overlap, the first room in the list whose polyline contains the point wins;
        ' outside every room only the coordinates are shown.
        Dim currentRoom As Room = _rooms.FirstOrDefault(Function(r) r.ArchRoom.Polyline.Includes(point))

        If currentRoom IsNot Nothing Then
            _statusLabel.Text = currentRoom.ArchRoom.Name & ": " & point.Description(3, False)
        Else
            _statusLabel.Text = point.Description(3, False)
        End If

        ' GetCurrentPoint applies the same ortho and grid snapping that MouseUp uses, so the
        ' preview sits exactly where the click would place the diffuser.
        figs.AddRange(GetActionDrawFigures(point, bact))

        Return New ActionDrawResult(figs, "", Nothing).Drawn(bact)

    End Function

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As Keys) Implements ITool.ProcessKeyStroke
        ' Escape ends the tool only when no Alt, Ctrl or Shift modifier is held.
        If (Not lAlt And Not lCtrl And Not lShift) Then
            If KeyCode = Keys.Escape Then DeactivateTool()
        End If
    End Sub

    Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
    End Sub

    Public Sub PrefilterCommand(cmd As Command) Implements ITool.PrefilterCommand
    End Sub

    Public ReadOnly Property TypeOfElementsCreated() As Type Implements ITool.TypeOfElementsCreated
        Get
            Return GetType(AirDiffuser)
        End Get
    End Property

    ReadOnly Property Name As String Implements ITool.Name
        Get
            ' Builds the tool name from the enum names. For example, SupplyAir and CeilingMounted
            ' give "Supply" and "Ceiling", which yields "AirDiffuserCeilingSupplyTool"; if either
            ' value is UnDefined the plain "AirDiffuserTool" is returned.
            If _DiffuserOperation = DiffuserOperation.UnDefined Or _DiffuserInstallation = DiffuserInstallation.UnDefined Then Return "AirDiffuserTool"
            Dim Operation As String = _DiffuserOperation.ToString.Replace("Air", "")
            Dim Installation As String = _DiffuserInstallation.ToString.Replace("Mounted", "")
            Return $"AirDiffuser{Installation}{Operation}Tool"
        End Get
    End Property

    Public Sub SetDocument(ByVal document As vdDocument) Implements ITool.SetDocument
        Me.document = document
    End Sub

    Public Sub MouseDown(ByVal e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
        If e.Button <> MouseButtons.Left Then Return
        If ViewAction Then Return
        If _contextMenuIsVisible Then Exit Sub
    End Sub

    ''' <summary>
    ''' Order matters here: the menu flag is checked first, then the right button, then view
    ''' actions. Any other button outside a view action places a diffuser.
    ''' </summary>
    Public Sub MouseUp(ByVal e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
        If _contextMenuIsVisible Then
            _contextMenuIsVisible = False
            Exit Sub
        End If
        If e.Button = MouseButtons.Right Then
            _contextMenuIsVisible = True
            _contextMenu.Show(Cursor.Position)
            Exit Sub
        ElseIf ViewAction Then
            Exit Sub
        Else

            ' Reads the layout's active action so the placed point is computed in the same way as
            ' the preview point in ActionDraw.
            Dim bact As ActionManager = DirectCast(document.ActiveLayOut.ActiveAction, ActionManager)

            Dim point As aPoint = GetCurrentPoint(bact)

            Dim room As Room = _rooms.FirstOrDefault(Function(r) r.ArchRoom.Polyline.Includes(point))
            ' A room may be Nothing when the point lies outside every room; the diffuser is still
            ' added, with no room.
            AddAirDiffuser(point, room)

        End If
    End Sub


    Public Sub MouseLeave(ByVal e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave
    End Sub

    Private Sub SetCursor(ByVal cursor As CursorType)
        DocumentExtensions.SetCursor(_vd, cursor)
    End Sub

    Public Shared Function Strings(ByVal key As String, ByVal ParamArray params As String()) As String
        ' Loaded lazily once per process and shared by all instances and Shared members, so the
        ' language in effect at first use is kept after that.
        If _Strings Is Nothing Then _Strings = New LocalizedStrings($"Heating\AirDiffuserTool_{VelmeMex.Applications.Application.Current.Language}")
        Return _Strings.LocalizedString(key, params)
    End Function

#Region "PropertyGrid"

    ''' <summary>
    ''' A single selection gets the full model, performance and layout set; a multiple selection
    ''' gets only the three legend properties.
    ''' </summary>
    Public Sub InitializePropertyGrid(ByVal proGrid As XPropertyGrid, ByVal Selection As System.Collections.Generic.List(Of Element)) Implements ITool.InitializePropertyGrid
        proGrid.Initialize(New String() {}, True, False)
        If Selection.Count = 1 Then
            Dim dif As AirDiffuser = Selection.Item(0)
            ' Linear models also show length, flow per metre and the plenum and spigot properties.
            If dif.IsLinearModel Then
                proGrid.AddProperties(New String() {"Name", "FlatName", "Room", "Operation", "Installation",
                                                   "LinearDiffuserLength", "Q_User", "PipeRouteName", "ConnectedToFCU", "ModelBrandName",
                                                   "ModelSeriesName", "UNBOUND_ModelTable", "Model", "ModelSizing",
                                                   "ModelURL", "ModelGSearch",
                                                   "ModelDimensions", "ModelWeight", "ModelFlowRateRange", "Q_User_per_m",
                                                   "Dpt", "Dpt_max", "V", "V_max", "LWA", "LWA_max", "T05", "T05_max",
                                                   "PlenumSide", "PlenumHeight", "SpigotDiameter", "NoOfSpigots", "SpigotDistance"}, True, True)
            Else
                proGrid.AddProperties(New String() {"Name", "FlatName", "Room", "Operation", "Installation",
                                                   "Q_User", "PipeRouteName", "ConnectedToFCU", "ModelBrandName",
                                                   "ModelSeriesName", "UNBOUND_ModelTable", "Model", "ModelSizing",
                                                   "ModelURL", "ModelGSearch",
                                                   "ModelDimensions", "ModelWeight", "ModelFlowRateRange",
                                                   "Dpt", "Dpt_max", "V", "V_max", "LWA", "LWA_max", "T05", "T05_max"}, True, True)
            End If
            With proGrid.Properties("UNBOUND_ModelTable")
                .Category = "Cat_Model"
                .ButtonImage = Utils.GetImage("common\table.png")
                .EditorType = EditorTypes.Button
                .UnboundValue = If(dif.ModelTable Is Nothing, "-", dif.ModelTable.Name)
            End With
            With proGrid.Properties("ModelURL")
                .ButtonImage = Utils.GetImage("common\PDF.png")
                .EditorType = EditorTypes.Button
                .AllowEdit = True
            End With
            With proGrid.Properties("ModelGSearch")
                .ButtonImage = Utils.GetImage("common\firefox-go-blue16.png")
                .EditorType = EditorTypes.Button
                .AllowEdit = True
            End With
            If proGrid.Properties.ContainsKey("Room") Then
                With proGrid.Properties("Room")
                    .Category = "Cat_General"
                    .EditorType = EditorTypes.ComboBox
                    .ComboBoxStyle = ComboBoxStyle.DropDownList
                    .ComboBoxItems.Clear()
                    ' The "-" entry carries Nothing, so the user can clear the diffuser's room;
                    ' the other entries are the rooms of the active floor.
                    .ComboBoxItems.Add(New XComboItem("-", Nothing))
                    .ComboBoxItems.AddRange(ActiveProject.Rooms(Nothing, ActiveProject.Building.ActiveFloor).Select(Function(r) New XComboItem(r.Name, r)))
                End With
            End If
            If proGrid.Properties.ContainsKey("SpigotDiameter") Then
                With proGrid.Properties("SpigotDiameter")
                    .EditorType = EditorTypes.ComboBox
                    .ComboBoxStyle = ComboBoxStyle.DropDownList
                    .ComboBoxItems.Clear()
                    ' Lists every spiral pipe size the enumeration defines, except the value 0,
                    ' and uses GetPipeAlum_Spiral for the display text.
                    For Each sp As ModelConnection.Alum_Spiral_OD In TSystem.Enumeration.GetAllEnumValues(CType(0, ModelConnection.Alum_Spiral_OD))
                        If sp <> 0 Then .ComboBoxItems.Add(New XComboItem(ModelConnection.GetPipeAlum_Spiral(sp), sp))
                    Next
                End With
            End If
            ' SpigotDistance is only meaningful with two or more spigots; PropertyGrid_ChangedData
            ' keeps it in step when NoOfSpigots changes.
            If proGrid.Properties.ContainsKey("SpigotDistance") Then proGrid.Properties("SpigotDistance").Visible = dif.NoOfSpigots > 1
            With proGrid.Properties("Model")
                .Category = "Cat_Model"
                .EditorType = EditorTypes.ComboBox
                .ComboBoxStyle = ComboBoxStyle.DropDownList
                .ComboBoxItems.Clear()

                If Not dif.ModelTable Is Nothing Then _
                    .ComboBoxItems.AddRange(dif.ModelTable.Models.Select(
                        Function(m) New XComboItem(m.Name, m)))

                ' The model can only be picked directly when sizing is ByUser;
                ' PropertyGrid_ChangedData updates this when ModelSizing changes.
                .AllowEdit = dif.ModelSizing = Sizing.ByUser

            End With

            ' The curve buttons on the maximum-value rows are handled by
            ' PropertyGridButtonClicked, which opens the matching graph.
            proGrid.Properties("Dpt_max").ButtonImage = Utils.GetImage("Common\curves.png")
            proGrid.Properties("V_max").ButtonImage = Utils.GetImage("Common\curves.png")
            proGrid.Properties("LWA_max").ButtonImage = Utils.GetImage("Common\curves.png")
            proGrid.Properties("T05_max").ButtonImage = Utils.GetImage("Common\curves.png")

            ' The project's legend mode decides which legend properties appear: none, angle and
            ' point for all objects, or visibility and text height as well in per-object mode.
            Select Case ActiveProject.HeatingSettings.ObjectLegendEnum
                Case CentralHeating.ProjectShowObjectsLegend.NoneObject
                Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                    proGrid.AddProperties(New String() {"LegendAngle", "LegendPoint"}, True, True)
                    With proGrid.Properties("LegendPoint")
                        .EditorType = EditorTypes.Expandable
                        .Category = "Cat_LegendBox"
                        .AddSubProperties(New String() {"X", "Y"}, True, False)
                    End With
                Case CentralHeating.ProjectShowObjectsLegend.PerObjectCase
                    proGrid.AddProperties(New String() {"LegendVisible", "LegendAngle", "LegendTextHeight", "LegendPoint"}, True, True)
                    With proGrid.Properties("LegendPoint")
                        .EditorType = EditorTypes.Expandable
                        .Category = "Cat_LegendBox"
                        .AddSubProperties(New String() {"X", "Y"}, True, False)
                    End With
            End Select

            proGrid.AddProperties(New String() {"Point", "Elevation", "Angle"}, True, True)

            With proGrid.Properties("Point")
                .EditorType = EditorTypes.Expandable
                .Category = "Cat_Layout"
                .AddSubProperties(New String() {"X", "Y"}, True, False)
            End With
        Else
            proGrid.AddProperties(New String() {"LegendVisible", "LegendAngle", "LegendTextHeight"}, True, True)
            proGrid.Properties("LegendVisible").Category = "cat_legend"
            proGrid.Properties("LegendAngle").Category = "cat_legend"
            proGrid.Properties("LegendTextHeight").Category = "cat_legend"
        End If
    End Sub

    ''' <summary>
    ''' Turns edits of the model table or the model into undoable changes; any other property name
    ''' gives an empty list.
    ''' </summary>
    Public Shared Function GetPropertyChanges(ByVal propGrid As XPropertyGrid, ByVal dif As AirDiffuser, ByVal propertyName As String, ByVal NewValue As Object) As List(Of UndoableChange)
        Dim changes = New List(Of UndoableChange)
        Select Case propertyName.ToLowerInvariant
            Case "unbound_modeltable"
                Dim oldTable = dif.ModelTable
                Dim OldModel = dif.Model

                ' A Nothing table value adds no change, so the table is never cleared this way.
                If Not NewValue Is Nothing Then
                    changes.Add(New UndoableChange(dif, "ModelTable", NewValue, oldTable, Nothing, ""))
                    ' Index 0 is the change just added, because the list starts empty.
                    changes(0).ElementModified = dif
                End If

            Case "model"
                changes.Add(New UndoableChange(dif, "Model", NewValue, dif.Model, Nothing, ""))
        End Select

        Return changes
    End Function

    ''' <summary>
    ''' Called after a grid edit has been applied, to refresh the editors that depend on the edited
    ''' value; every case ends with a full grid refresh.
    ''' </summary>
    Public Shared Sub PropertyGrid_ChangedData(ByVal propGrid As XPropertyGrid, ByVal command As Command, ByVal propertyItem As PropData, ByVal BoundObject As AirDiffuser)
        Select Case propertyItem.FullPath.ToLowerInvariant
            Case "modelsizing"
                propGrid.Properties("Model").AllowEdit = BoundObject.ModelSizing = Sizing.ByUser
            Case "noofspigots"
                propGrid.Properties("SpigotDistance").Visible = BoundObject.NoOfSpigots > 1
            Case "unbound_modeltable" '2019.1
                With propGrid.Properties("Model")
                    .ComboBoxItems.Clear()

                    ' Reloads the model list from the newly chosen table and shows the diffuser's
                    ' current model.
                    If Not BoundObject.ModelTable Is Nothing Then _
                           .ComboBoxItems.AddRange(BoundObject.ModelTable.Models.Select(
                           Function(m) New XComboItem(m.Name, m)))

                    .UnboundValue = BoundObject.Model
                End With
                propGrid.UpdateComboItems("Model")

            Case "model"
                Dim key As Boolean = BoundObject.Model IsNot Nothing ' model found

            Case "q_user"
                ' A new user flow rate makes the diffuser recalculate its performance values
                ' before the grid refresh shows them.
                BoundObject.Calculate()
        End Select
        propGrid.UpdateProperties(False, False)
    End Sub

    Public Function PropertyGridButtonClicked(ByVal propertyGrid As XPropertyGrid, ByVal propertyPath As String, ByVal propertyFullPath As String, ByVal selection As List(Of AirDiffuser), ByVal project As HeatingProject, Optional ByVal VDControl3D As VectorDrawBaseControl = Nothing) As List(Of UndoableChange)

        Dim changes As List(Of UndoableChange) = New List(Of UndoableChange)

        ' The first selected diffuser is read up front; links and graphs always refer to it, even
        ' when more are selected.
        Dim dif As AirDiffuser = selection.Item(0)

        Select Case propertyPath.ToLowerInvariant
            Case "modelurl"
                Dim adress As String = PropertiesUtil.GetPropertyValue("ModelURL", dif.Model, False)
                Try
                    ' Exceptions while launching the document or browser are caught and ignored,
                    ' so the grid is left as it was.
                    Process.Start(adress)
                Catch ex As Exception
                End Try
            Case "modelgsearch"
                Dim searc As String = PropertiesUtil.GetPropertyValue("ModelGSearch", dif.Model, False)
                Try
                    Process.Start("http://www.google.com/search?q=" & searc)
                Catch ex As Exception
                End Try
            Case "unbound_modeltable" '2019.1
                If selection.Count > 0 Then
                    Dim dif0 As AirDiffuser = selection(0)
                    ' The product dialog opens on the first diffuser's model. The chosen model's
                    ' table is then applied to every selected diffuser, and the model itself only
                    ' to those sized ByUser.
                    Dim menuModel As Model = SelectModel(dif0)
                    If menuModel IsNot Nothing Then
                        For Each diffuser As AirDiffuser In selection
                            changes.Add(New UndoableChange(diffuser, "ModelTable", menuModel.Table, diffuser.ModelTable, Nothing, ""))
                            If diffuser.ModelSizing = Sizing.ByUser Then
                                changes.Add(New UndoableChange(diffuser, "Model", menuModel, diffuser.Model, Nothing, ""))
                            End If
                            ' The grid's table label and model list are rebuilt from the chosen
                            ' table.
                            propertyGrid.Properties("UNBOUND_ModelTable").UnboundValue = menuModel.Table.Name
                            With propertyGrid.Properties("Model")
                                .ComboBoxItems.Clear()
                                For Each m As Model In menuModel.Table.Models
                                    .ComboBoxItems.Add(New XComboItem(m.Name, m))
                                Next
                            End With
                            propertyGrid.UpdateComboItems("Model")
                        Next
                    End If
                End If
            Case "dpt_max"
                ' Each graph form is modal and is disposed as soon as it closes.
                Dim frm As New frmShowAirDiffuserGraph(dif, DiffuserCurveType.PressureDrop)
                frm.Text = $"{dif.Name} : {Strings("GraphPressureDrop")}, Δpt=f(Q)"
                frm.ShowDialog()
                frm.Dispose()
            Case "v_max"
                Dim frm As New frmShowAirDiffuserGraph(dif, DiffuserCurveType.Velocity)
                frm.Text = $"{dif.Name} : {Strings("GraphVelocity")}, V=f(Q)"
                frm.ShowDialog()
                frm.Dispose()
            Case "lwa_max"
                Dim frm As New frmShowAirDiffuserGraph(dif, DiffuserCurveType.NoiseLevel)
                frm.Text = $"{dif.Name} : {Strings("GraphNoiseLevel")}, Lwa=f(Q)"
                frm.ShowDialog()
                frm.Dispose()
            Case "t05_max"
                Dim frm As New frmShowAirDiffuserGraph(dif, DiffuserCurveType.Throw_V3)
                frm.Text = $"{dif.Name} : {Strings("GraphThrow")}, T05=f(Q)"
                frm.ShowDialog()
                frm.Dispose()
        End Select

        Return changes

    End Function

    ''' <summary>
    ''' Gives a selected diffuser a ribbon with only an empty Model tab.
    ''' </summary>
    Public Shared Function SelectedElementToolset(Diffuser As AirDiffuser) As Toolset
        Dim toolset = New Toolset("AirDiffuserTool")

        Dim tabModel As New RibbonTab("TabModel", "Model", "", True)
        toolset.Ribbon.Tabs.Add(tabModel)

        Return toolset
    End Function

    ''' <summary>
    ''' Finds the product category of the current model and offers the project's tables of that
    ''' category. It returns Nothing when the dialog is not confirmed with OK; Using disposes the
    ''' form in both cases.
    ''' </summary>
    Private Shared Function SelectModel(ByVal element As VelmeMex.Heating.Elements.AirDiffuser) As Model
        Dim categ As Categories = VelmeMex.Products.Manager.Instance.GetModelCategory(element.Model)
        Dim tables = element.Project.GetProductTables(categ)
        Using frm As New frmSelectProjectProducts(categ, tables, element.Project)
            If frm.ShowDialog(element.Model) = DialogResult.OK Then
                Return frm.SelectedModel
            Else
                Return Nothing
            End If
        End Using

    End Function

#End Region

#End Region

#Region "Properties"

    Public Event Deactivate(changed As List(Of Element)) Implements ITool.Deactivate
    Public Event UndoableCommand(command As Command) Implements ITool.UndoableCommand
    Public Event UpdateVisualisedToolset(control As Object, hideMode As Boolean) Implements ITool.UpdateVisualisedToolset

#End Region

#Region "Privates"

    Private _AirDiffuserPreview As AirDiffuser

    Private Shared _Strings As LocalizedStrings

    ''' <summary>
    ''' True while the document is in a view action; drawing and placement are skipped then.
    ''' </summary>
    Private ReadOnly Property ViewAction As Boolean
        Get
            Return Architectural.Tools.Util.IsInViewAction(document)
        End Get
    End Property

    Private Sub ArrowClick(ByVal sender As Object, ByVal e As EventArgs)
        DeactivateTool()
    End Sub

    ''' <summary>
    ''' Placement always uses the default model; a different model can be set afterwards through the
    ''' property grid.
    ''' </summary>
    Private ReadOnly Property SelectedModel As AirDiffuserModel

        Get
            Return DefaultAirDiffuserModel
        End Get

    End Property

#End Region

#Region "ElevationAndAngleAndOthers"
    ''' <summary>
    ''' The elevation value lives in the toolset control, so the ribbon and the placed diffusers
    ''' always agree on it.
    ''' </summary>
    Property CurrentElevation(Optional ByVal updateToolset As Boolean = True) As Double
        Get
            Return CType(Toolset.GetTool("AirDiffuserElevation"), NumericUpDown).Value
        End Get
        Set(ByVal value As Double)
            CType(Toolset.GetTool("AirDiffuserElevation"), NumericUpDown).Value = CDec(value)
            ' Lets the host refresh the visible ribbon control after the value has been set from
            ' code.
            If updateToolset Then RaiseEvent UpdateVisualisedToolset(Toolset.GetTool("AirDiffuserElevation"), False)
        End Set
    End Property

    Private ReadOnly Property Angle() As Double
        Get
            Return _toolset.GetTool(Of NumericUpDown)("AirDiffuserAngle").Value
        End Get
    End Property

#End Region

    Private _rooms As IList(Of Room)
    ''' <summary>
    ''' Both values stay UnDefined under the project-only constructor; AddAirDiffuser then falls
    ''' back to supply air and ceiling mounting.
    ''' </summary>
    Private ReadOnly _DiffuserOperation As DiffuserOperation = DiffuserOperation.UnDefined
    Private ReadOnly _DiffuserInstallation As DiffuserInstallation = DiffuserInstallation.UnDefined

    Private Shared Function GetAnchorPoints(ByVal Floor As VelmeMex.Architectural.Elements.Floor,
                                       Optional ByVal Flat As Architectural.Elements.Flat = Nothing) As List(Of aPoint)
        Dim res = New List(Of aPoint)

        Return res
    End Function

#Region "ActionDraw"
    Private Function GetActionDrawFigures(ByVal point As aPoint,
                                                    ByVal act As BaseAction) As List(Of vdFigure)


        Dim figs As List(Of vdFigure) = New List(Of vdFigure)
        ' Only the model, point and angle are refreshed on the preview each frame; its elevation
        ' is not changed.
        _AirDiffuserPreview.Model = DefaultAirDiffuserModel
        _AirDiffuserPreview.Point = point

        _AirDiffuserPreview.Angle = Angle()
        figs.AddRange(_AirDiffuserPreview.GetSketch(document, False,
                                Architectural.Sketches.Sketcher2D.SketchType.Preview, Nothing).Figures)
        Return figs
    End Function

    Private Function GetCurrentPoint(ByVal action As BaseAction) As aPoint
        ' OrthoPoint is the cursor position after ortho constraints, wrapped with the building's
        ' length unit.
        Dim point As aPoint = New aPoint(action.OrthoPoint, ActiveProject.Building.LengthUnit)
        ' Set unsnapped point
        point.UnsnappedPoint = New VelmeMex.Geometry.Point(point.X, point.Y, 0, -1, -1)
        ' Snap to grid if needed
        If ActiveProject.Building.SnapSettings.SnapToGrid Then
            ' Grid snapping is applied after the unsnapped copy is stored, so both positions stay
            ' available.
            point.SnapToGrid(ActiveProject.Building.SnapSettings.GridStep)
        End If
        Return point

    End Function
#End Region

    Private Sub AddAirDiffuser(ByVal point As aPoint, ByVal room As Room)
        ' Asks the labeler for the next free diffuser name in the building.
        Dim nm = (New ElementLabeler(ActiveProject.Building)).GetNewAirDiffuserName
        ' Placed diffusers start as user-sized. The plenum side is chosen from the tool's raw
        ' installation value: Side1 when its number is 0, otherwise Side6. This happens before the
        ' UnDefined fallback below.
        Dim diffuser = New AirDiffuser(nm, point, Angle(), CurrentElevation(), SelectedModel.AirDiffuserTable, SelectedModel, ActiveProject.Building.ActiveFloor, room, ActiveProject) With
                     {.ModelSizing = Sizing.ByUser, .Operation = _DiffuserOperation, .Installation = _DiffuserInstallation,
                     .PlenumSide = If(CInt(_DiffuserInstallation) = 0, ModelConnection.Sides.Side1, ModelConnection.Sides.Side6)}
        With diffuser
            If .Operation = DiffuserOperation.UnDefined Then .Operation = DiffuserOperation.SupplyAir
            If .Installation = DiffuserInstallation.UnDefined Then .Installation = DiffuserInstallation.CeilingMounted
        End With
        ' Wraps the addition to the building's element list in an undoable command labelled with
        ' the new name.
        Dim AddElement = New VelmeMex.Architectural.UndoCommands.AddElementsCommand _
                                        (UndoableChange.AddToList(diffuser, ActiveProject.Building.Elements, Nothing, "", -1),
                                        $"{nm} added")

        ' Geometry is updated before the command is raised, so the new element is ready to draw.
        diffuser.UpdateGeometry(Nothing)

        RaiseEvent UndoableCommand(AddElement)
        ' Reset restores the arrow cursor; the next ActionDraw sets the crosshair again.
        Reset()
    End Sub

#Region "MoveChanges"
    ''' <summary>
    ''' Draws the drag preview for a diffuser or its legend, and sets the cursor to show whether an
    ''' anchor snap applies.
    ''' </summary>
    Public Shared Function GetMovePreview(ByVal vd As vdFramedControl, ByVal Document As VelmeMex.Drawings.Document,
                                   ByVal DownPoint As aPoint, ByVal CurrentPoint As aPoint,
                                   ByVal airDiffuser As AirDiffuser,
                                   ByVal LengthUnit As Integer) As List(Of vdFigure)

        ' The snap tolerance scales with pixel size so it stays constant on screen; for example,
        ' 10 pixels at 0.02 units per pixel gives 0.2 units.
        Dim toleranceDistance As Double = airDiffuser.Floor.Building.DefaultValues.PointProximityThresholdPixels * vd.BaseControl.ActiveDocument.ActiveLayOut.PixelSize
        Dim result As List(Of vdFigure) = New List(Of vdFigure)
        ' The drag moves the legend when the press was on the legend point or inside the legend
        ' box; otherwise it moves the diffuser.
        If DownPoint.Type = aPoint.PointType.LegendPoint OrElse airDiffuser.LegendBoundingBox.IsPointInside(DownPoint, 0) Then
            Dim displacedLegendPoint = airDiffuser.LegendPoint.GetDisplaced(DownPoint, CurrentPoint)
            result.AddRange(CommonSketches.GetLegendPreview(vd.BaseControl.ActiveDocument, displacedLegendPoint,
                                                            airDiffuser.LegendLines,
                                                            airDiffuser.LegendTextHeightFinal,
                                                            airDiffuser.LegendWidth,
                                                            airDiffuser.LegendAngle))
        Else
            'Calculate current room
            Dim currentRoom As VelmeMex.Architectural.Elements.Room = Nothing
            ' Get current room based on current point
            For Each r As VelmeMex.Architectural.Elements.Room In airDiffuser.Floor.Building.GetRooms(airDiffuser.Floor)
                ' The room is found with a 0.05 tolerance and is used only to pick the flat whose
                ' anchor points are checked.
                If r.IsPointInside(CurrentPoint, 0.05) Then
                    currentRoom = r
                    Exit For
                End If
            Next

            ' Displace element by DownPoint -> CurrentPoint
            Dim displacedPoint = airDiffuser.Point.GetDisplaced(DownPoint, CurrentPoint)

            'Determinate if current point is with tolerance distance to an anchor point
            Dim isForSnap As Boolean = False
            ' The first anchor within tolerance replaces the displaced point, and the magnet
            ' cursor shows the snap.
            For Each anchorPoint As aPoint In GetAnchorPoints(airDiffuser.Floor, currentRoom?.Flat)
                ' Snap airDiffuser to the closest point
                If anchorPoint.Distance2D(displacedPoint) < toleranceDistance Then
                    isForSnap = True : displacedPoint = anchorPoint
                    Exit For
                End If
            Next
            If isForSnap Then
                ' Add snap to point
                result.AddRange(VelmeMex.Architectural.Sketches.ActionDrawFigures.GetSnapToPointFigures(vd.BaseControl.ActiveDocument, displacedPoint.TogPoint, Nothing))
                ' Set correct cursor
                DocumentExtensions.SetCursor(vd, CursorType.Magnet)

            Else
                ' Set correct cursor
                DocumentExtensions.SetCursor(vd, CursorType.Add)

            End If
            Dim AirDiffuserFigures = airDiffuser.GetSketch(Document.vdDoc, False, Sketcher2D.SketchType.Preview, Nothing).Figures
            ' The sketch is made at the diffuser's current position and then shifted. For example,
            ' from (2,3) to (5,3) the two translations combine into a net move of (3,0).
            Dim movedPoint As New Matrix
            ' Create move matrix
            movedPoint.TranslateMatrix(-1 * airDiffuser.Point.TogPoint)
            movedPoint.TranslateMatrix(displacedPoint.TogPoint)
            ' Apply matrix for every figure
            For Each Fig As vdFigure In AirDiffuserFigures : Fig.Transformby(movedPoint) : Next
            ' Added to the document
            result.AddRange(AirDiffuserFigures)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Turns a drag from fromPoint to toPoint into undoable changes for either the legend or the
    ''' diffuser, its room and the ends of its connected pipes.
    ''' </summary>
    Public Shared Function GetMoveChanges(ByVal fromPoint As aPoint, ByVal toPoint As aPoint, ByVal project As HeatingProject, ByVal element As AirDiffuser, ByVal offset As Double, ByVal tooltip As VelmeMex.Architectural.UI.Tooltip) As List(Of UndoableChange)

        Dim result As List(Of UndoableChange) = New List(Of UndoableChange)
        Dim cpComment As String = $"{element.Name} Moved"

        ' Displace LegendPoint
        Dim displacedLegendPoint = element.LegendPoint.GetDisplaced(fromPoint, toPoint)

        ' Displace point
        Dim displacedPoint = element.Point.GetDisplaced(fromPoint, toPoint)

        ' A legend box of Nothing makes the test count as not inside, so the diffuser body is
        ' moved.
        If fromPoint.Type = aPoint.PointType.LegendPoint OrElse element.LegendBoundingBox?.IsPointInside(fromPoint, 0) Then

            result.Add(New UndoableChange(element, "LegendPoint", New VelmeMex.Geometry.Point(displacedLegendPoint), element.LegendPoint, Nothing, ""))

        Else
            ' Get current room based on current point
            Dim currentRoom = element.Floor.Building.GetRooms(element.Floor).FirstOrDefault(Function(r) r.IsPointInside(displacedPoint, 0.05))
            ' If the new room is different...
            If Not currentRoom Is Nothing AndAlso (element.Room Is Nothing OrElse Not currentRoom Is element.Room.ArchRoom) Then

                ' The message names the new room, with the flat added first when the move enters a
                ' different flat.
                cpComment = Strings("Msg_ElementMovedTo", element.Name)

                ' Check if step into a new flat
                If Not currentRoom.Flat Is Nothing AndAlso Not currentRoom.Flat Is element.Room?.ArchRoom.Flat Then _
                    cpComment &= $" {Strings("Msg_Flat", currentRoom.Flat.Name)},"

                cpComment &= $" {Strings("Msg_Room", currentRoom.Name)}"

                ' Update Room
                result.Add(New UndoableChange(element, "Room", project.GetRoom(currentRoom), element.Room, Nothing, ""))

            End If

            ' Check anchor point snap (center of other elements, etc)  
            Dim currentPointCheck =
            GetAnchorPoints(element.Floor, currentRoom?.Flat).FirstOrDefault(Function(p) p.Distance2D(displacedPoint) < offset)

            result.Add(New UndoableChange(element, "Point", New VelmeMex.Geometry.Point(displacedPoint), element.Point, Nothing, ""))

            ' Parellel and SketchAxis move of connected pipe segments
            For Each cPipe As VelmeMex.Heating.Elements.ConnectionPipe In element.ConnectedPipes
                ' The moved segment is the pipe end touching this diffuser: the last segment when
                ' the pipe ends here, otherwise the first.
                Dim segment = cPipe.Polyline.FirstSegment
                If cPipe.ToElement Is element Then segment = cPipe.Polyline.LastSegment
                Dim cpe As New ConnectionPipeEditor(New PipeTool)
                result.AddRange(cpe.GetLineSegmentMoveChanges(
                    fromPoint, toPoint, segment, cPipe, False, offset, element.Name))
            Next
            ' The built message is shown as a tooltip to confirm the move.
            tooltip.Show(cpComment, ToolTipIcon.Info, 3)
        End If

        Return result

    End Function
#End Region

End Class
End Namespace
