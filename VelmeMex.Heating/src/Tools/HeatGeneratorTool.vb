' Places heating generators (gas boilers, heating boilers and heat pumps) into the active floor of
' a building model by tracking the cursor in a VectorDraw control. The host activates the tool;
' each redraw then calls ActionDraw, which resolves the cursor point (optionally snapped beside a
' wall) and sketches a reusable preview element there. A left mouse-up builds the real element and
' hands it back as an undoable add command through the UndoableCommand event. Split heat pumps
' take two clicks: the first stores the outdoor unit's point and angle, the second places the
' indoor unit. Shared helpers serve the property grid and element moves, returning undoable
' changes rather than editing elements directly.
Imports VelmeMex.Drawings
Imports VelmeMex.WindowsForms

Namespace Tools

    ''' <summary>
    ''' Provides functionality for adding heat generators on the model.
    ''' Types: GasBoiler, HeatingBoiler, HeatPump
    ''' </summary>
    Public Class HeatGeneratorTool

        Implements Architectural.Tools.ITool

        ''' <summary>
        ''' The member names also feed the toolset group title key and the tool Name, so renaming a
        ''' member changes those strings.
        ''' </summary>
        Public Enum GeneratorType As Integer
            HeatPump = 0
            WallHungBoiler = 1
            HeatingBoiler = 2
        End Enum

        ''' <summary>
        ''' Holds the arguments of the most recent mouse-up, including right clicks and clicks that
        ''' only closed the context menu.
        ''' </summary>
        Protected mouseUpEventArgs As MouseEventArgs

        ''' <summary>
        ''' Supplies the flats ribbon group and refreshes its combo. It must exist before GetToolset
        ''' runs, which reads its group.
        ''' </summary>
        Dim flatManager As Architectural.UI.FlatManager
        Private _vd As VectorDraw.Professional.Control.VectorDrawBaseControl
        Private document As VectorDraw.Professional.vdObjects.vdDocument
        Private _Project As HeatingProject
        Private MyBuilding As Architectural.Elements.Building

        Private _StatusLabel As Label
        Private _Tooltip As Architectural.UI.Tooltip
        ''' <summary>
        ''' Starts as the idle cursor. The tool itself only switches the cursor through SetCursor,
        ''' to Add on activation and back to SquareOutline on Reset.
        ''' </summary>
        Private _MouseCursor As Drawings.CursorType = CursorType.SquareOutline

        Private _ExtraTools As HeatingExtraTools

        Private _ContextMenu As ContextMenuStrip
        Private _CMArrow As ToolStripMenuItem
        ''' <summary>
        ''' Set when a right click opens the context menu, so that the next mouse-up, the one that
        ''' dismisses the menu, is swallowed and does not place a generator.
        ''' </summary>
        Private _ContextMenuIsVisible As Boolean

        ''' <summary>
        ''' Chosen by the constructor and never changed afterwards. It selects which preview is
        ''' built, which element is created and which default model is used.
        ''' </summary>
        Private _Type As GeneratorType
        ''' <summary>
        ''' Used only when _Type is HeatPump. It decides between the one-click monobloc flow and the
        ''' two-click split flow, and which project table supplies the default model.
        ''' </summary>
        Private _HeatPumpType As Products.HeatPumpTypes = Products.HeatPumpTypes.Split

        Private MyToolset As WindowsForms.Toolsets.Toolset

        ''' <summary>
        ''' The three preview elements are built lazily in Activate, and only the one matching Type.
        ''' They are then moved and re-sketched on every ActionDraw instead of being recreated.
        ''' </summary>
        Private _GasBoilerPreview As Elements.GasBoiler
        Private _HeatingBoilerPreview As Elements.HeatingBoiler
        Private _HeatPumpPreview As Elements.HeatPump

        ''' <summary>
        ''' Outdoor-unit point from the first click of a split heat pump. While it is set, the next
        ''' click places the indoor unit and the preview shows only the indoor sketch.
        ''' </summary>
        Private _Point1 As Architectural.Elements.aPoint = Nothing
        ''' <summary>
        ''' Rotation in degrees captured with _Point1. It is later passed to the split heat pump
        ''' constructor as the outdoor unit's angle.
        ''' </summary>
        Private _angleInDegrees As Double = 0.0

        ''' <summary>
        ''' Snapshots of the active floor's walls and slabs, refreshed on every Activate. They are
        ''' used for wall snapping and for finding the slab elevation under a clicked point.
        ''' </summary>
        Private _Walls As New List(Of Architectural.Elements.Wall)
        Private _Slabs As New List(Of Architectural.Elements.Slab)

        Public Event Deactivate(ElementsCreated As List(Of Architectural.Elements.Element)) Implements Architectural.Tools.ITool.Deactivate
        Public Event UndoableCommand(cmd As Undo.Command) Implements Architectural.Tools.ITool.UndoableCommand
        Public Event UpdateVisualisedToolset As Architectural.Tools.ITool.UpdateVisualisedToolsetEventHandler Implements Architectural.Tools.ITool.UpdateVisualisedToolset


#Region "Constructor"

        ''' <summary>
        ''' Sets only _Project, leaving the drawing control, toolset and previews unset.
        ''' PropertyGridButtonClicked reads no other instance field, so that method works on such an
        ''' instance, but the interactive members do not.
        ''' </summary>
        Public Sub New(Project As HeatingProject)
            _Project = Project
        End Sub

        ''' <summary>
        ''' The construction order matters: flatManager and _Type must be set before GetToolset,
        ''' because GetToolset adds the flats group and uses Type in the group title.
        ''' </summary>
        Public Sub New(vd As VectorDraw.Professional.Control.VectorDrawBaseControl, Project As HeatingProject,
                       Type As GeneratorType, ExtraTools As HeatingExtraTools)

            flatManager = New UI.FlatManager(Project)

            _vd = vd
            document = vd.ActiveDocument
            _Project = Project
            MyBuilding = Project.Building

            _StatusLabel = ExtraTools.StatusLabel
            _ExtraTools = ExtraTools
            _Tooltip = ExtraTools.ToolTip
            _Type = Type

            MyToolset = GetToolset()
            InitializeContextMenu()
        End Sub

        ''' <summary>
        ''' Same setup as the type-based constructor, but it forces HeatPump and records the
        ''' monobloc or split subtype, which the Name, the default model and the click flow depend
        ''' on.
        ''' </summary>
        Public Sub New(vd As VectorDraw.Professional.Control.VectorDrawBaseControl, Project As HeatingProject,
                       HeatPumpType As Products.HeatPumpTypes, ExtraTools As HeatingExtraTools)

            flatManager = New UI.FlatManager(Project)

            _vd = vd
            document = vd.ActiveDocument
            _Project = Project
            MyBuilding = Project.Building
            _StatusLabel = ExtraTools.StatusLabel
            _ExtraTools = ExtraTools
            _Tooltip = ExtraTools.ToolTip
            _Type = GeneratorType.HeatPump
            _HeatPumpType = HeatPumpType
            MyToolset = GetToolset()
            InitializeContextMenu()
        End Sub

#End Region

#Region "Init"

        ''' <summary>
        ''' Builds a one-item right-click menu whose entry ends the tool through ArrowClick, with
        ''' the same effect as pressing Escape.
        ''' </summary>
        Private Sub InitializeContextMenu()
            _ContextMenu = New ContextMenuStrip

            _CMArrow = New ToolStripMenuItem(Strings("cmnuFinish"), Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
            _ContextMenu.Items.Add(_CMArrow)
            AddHandler _CMArrow.Click, AddressOf ArrowClick
        End Sub

        ''' <summary>
        ''' Builds the ribbon for the tool: one Model tab, with a group titled from the "Group" key
        ''' plus the generator type name (for example "GroupHeatPump"). The group holds the
        ''' auto-rotate toggle, the angle field and the wall snap offset field, and is followed by
        ''' the flats group. AutoRotate, AngleInRads and WallSnapOffset read these tools back by
        ''' key, so the keys "HGAutoRotate", "HGAngle" and "HGWallSnapOffset" must stay in step with
        ''' those properties.
        ''' </summary>
        Private Function GetToolset() As WindowsForms.Toolsets.Toolset
            Dim ts As New WindowsForms.Toolsets.Toolset("HeatingGeneratorTool")
            Dim tabModel As New WindowsForms.Toolsets.RibbonTab("TabModel", "Model", "", True)

            ts.Ribbon.Tabs.Add(tabModel)

            Dim groupHG As New WindowsForms.Toolsets.RibbonGroup("GroupHG", Strings($"Group{Type}"))
            tabModel.Groups.Add(groupHG)

            Dim icon16 = "Architectural\auto_rotate_16.png"
            Dim icon32 = "Architectural\auto_rotate_32.png"
            Dim title = Strings("Tool_HELAutoRotate")
            Dim tooltip = Strings("Tool_HELAutoRotate")
            Dim btnAutoRotate As New WindowsForms.Toolsets.StateButton(
                    "HGAutoRotate", title, tooltip, icon16, icon32,
                    WindowsForms.Toolsets.Tool.ToolSize.Large, "HELRotAngle", Nothing, True)

            icon16 = "drawings\angle_16.png"
            title = Strings("Tool_Angle")
            ' The value of this field is read as degrees by AngleInRads and converted to radians
            ' before any wall angle is added to it.
            Dim txtAngle As New WindowsForms.Toolsets.NumericUpDown("HGAngle", title, 0, 5, 360, -360, 50, HorizontalAlignment.Right, 1, "HELRotAngle", icon16)

            icon16 = "heating\pipes_wall_spacing_16.png"
            ' Distance kept between the wall face and the generator's body when snapping.
            ' TestWallPoint adds it to half the generator depth.
            Dim txtWallSnapOffset = New WindowsForms.Toolsets.NumericUpDown("HGWallSnapOffset", "",
                                                                0, 0.01D, 0.2D, 0, 50, HorizontalAlignment.Right, 3, "", icon16) With {
                                                                    .Tooltip = Strings("Tool_HGWallSnapOffset")
                                                                }

            groupHG.Tools.AddRange(New WindowsForms.Toolsets.Tool() {btnAutoRotate, txtAngle, txtWallSnapOffset})

            tabModel.Groups.Add(flatManager.GetFlatsGroup)

            Return ts
        End Function

#End Region

#Region "State"

        ''' <summary>
        ''' Must run before the first ActionDraw, because GetActionDrawFigures dereferences the
        ''' preview element created here without checking it for Nothing. It also takes a fresh wall
        ''' and slab snapshot, so walls or slabs added while the tool stays active are ignored until
        ''' the next activation.
        ''' </summary>
        Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements Architectural.Tools.ITool.Activate
            SetCursor(CursorType.Add)

            flatManager.UpdateFlatsCombo()

            _Walls = _Project.Building.GetWalls(_Project.Building.ActiveFloor)
            _Slabs = _Project.Building.GetSlabs(_Project.Building.ActiveFloor)

            Select Case Type
                Case GeneratorType.WallHungBoiler
                    ' Each preview is created once per tool instance with the default model, the
                    ' active floor and no flat. Its legend is hidden so the cursor sketch shows
                    ' only the body.
                    If _GasBoilerPreview Is Nothing Then _GasBoilerPreview = New Elements.GasBoiler("Dummy GasBoiler", New Geometry.Point(0, 0, 0, -1, -1), 0, 0, DefaultGasBoilerModel, MyBuilding.ActiveFloor, Nothing, _Project)
                    _GasBoilerPreview.LegendVisible = False

                Case GeneratorType.HeatingBoiler
                    If _HeatingBoilerPreview Is Nothing Then _HeatingBoilerPreview = New Elements.HeatingBoiler("Dummy HeatingBoiler", New Geometry.Point(0, 0, 0, -1, -1), 0, 0, DefaultHeatBoilerModel, MyBuilding.ActiveFloor, Nothing, _Project)
                    _HeatingBoilerPreview.LegendVisible = False

                Case GeneratorType.HeatPump
                    If _HeatPumpPreview Is Nothing Then _HeatPumpPreview = New Elements.HeatPump("Dummy HeatPump", New Geometry.Point(0, 0, 0, -1, -1), 0, 0, DefaultHeatPumpModel, MyBuilding.ActiveFloor, Nothing, _Project)
                    _HeatPumpPreview.LegendVisible = False

            End Select

            ' Clears any half-finished split heat pump placement, so a new activation always
            ' starts at the outdoor-unit click.
            _Point1 = Nothing
            _angleInDegrees = 0.0
        End Sub

        ''' <summary>
        ''' Drops a pending first click of a split heat pump and restores the idle cursor. It is
        ''' called after every placed element and on deactivation.
        ''' </summary>
        Public Sub Reset() Implements Architectural.Tools.ITool.Reset
            SetCursor(CursorType.SquareOutline)
            _Point1 = Nothing
            _angleInDegrees = 0.0
        End Sub

        ''' <summary>
        ''' Clears the pending state and redraws the document so the preview figures disappear. It
        ''' then raises Deactivate with Nothing, because this tool does not report a list of created
        ''' elements.
        ''' </summary>
        Public Sub DeactivateTool() Implements Architectural.Tools.ITool.DeactivateTool
            Reset()
            document.Redraw(True)
            RaiseEvent Deactivate(Nothing)
        End Sub

        ''' <summary>
        ''' The toolset records the new tool state first, which AutoRotate, AngleInRads and
        ''' WallSnapOffset later read. Only the flats combo needs extra handling: its selected item
        ''' becomes the building's active flat, which new generators are assigned to.
        ''' </summary>
        Public Sub UpdateMyToolset(toolkey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements Architectural.Tools.ITool.UpdateMyToolset
            Toolset.UpdateToolState(toolkey, e)

            Select Case toolkey.ToLowerInvariant
                Case "comboflats"
                    _Project.Building.ActiveFlat = DirectCast(DirectCast(e, WindowsForms.Toolsets.ComboboxChangedEventArgs).SelectedItem, Architectural.Elements.Flat)
            End Select
        End Sub

        ''' <summary>
        ''' Monobloc heat pumps give "HeatPumpMonoTool". Every other heat pump subtype gives
        ''' "HeatPumpSplitTool". Boilers use the enum name, for example "WallHungBoilerTool".
        ''' </summary>
        Public ReadOnly Property Name As String Implements Architectural.Tools.ITool.Name
            Get
                If Type = GeneratorType.HeatPump Then
                    If _HeatPumpType = Products.HeatPumpTypes.Monobloc Then
                        Return "HeatPumpMonoTool"
                    Else
                        Return "HeatPumpSplitTool"
                    End If
                Else
                    Return $"{Type}Tool"
                End If
            End Get
        End Property

        Public ReadOnly Property Toolset As WindowsForms.Toolsets.Toolset Implements Architectural.Tools.ITool.Toolset
            Get
                Return MyToolset
            End Get
        End Property

        ''' <summary>
        ''' Built anew on each read from every tool key in the toolset, lower-cased to match the
        ''' lower-cased keys compared in UpdateMyToolset.
        ''' </summary>
        Public ReadOnly Property CommandSet As List(Of String) Implements Architectural.Tools.ITool.CommandSet
            Get
                Dim cmdSet As New List(Of String)
                For Each tool As WindowsForms.Toolsets.Tool In Toolset.GetTools(True, True, True)
                    cmdSet.Add(tool.Key.ToLowerInvariant)
                Next
                Return cmdSet
            End Get
        End Property

        Public ReadOnly Property ContextMenu As ContextMenuStrip Implements Architectural.Tools.ITool.ContextMenu
            Get
                Return _ContextMenu
            End Get
        End Property

        Public Sub PrefilterCommand(cmd As Undo.Command) Implements Architectural.Tools.ITool.PrefilterCommand
        End Sub

        ''' <summary>
        ''' All three generator kinds are reported under their common base type, whichever one the
        ''' tool creates.
        ''' </summary>
        Public ReadOnly Property TypeOfElementsCreated As Type Implements Architectural.Tools.ITool.TypeOfElementsCreated
            Get
                Return GetType(Elements.HeatGenerator)
            End Get
        End Property

        Public Sub SetDocument(document As VectorDraw.Professional.vdObjects.vdDocument) Implements Architectural.Tools.ITool.SetDocument
            Me.document = document
        End Sub

#End Region

#Region "Actions"

        ''' <summary>
        ''' Generic commands are not handled here. Tool changes arrive through UpdateMyToolset
        ''' instead.
        ''' </summary>
        Public Sub Action(cmd As String, arg As Object) Implements Architectural.Tools.ITool.Action
        End Sub

        ''' <summary>
        ''' Returns an empty result while a view action such as panning or zooming is running, so no
        ''' preview is drawn over it. Otherwise it resolves the cursor through GetCurrentPoint, so
        ''' the preview shows the same wall snap a click would use.
        ''' </summary>
        Public Function ActionDraw(sender As Object, action As Object,
                       isHideMode As Boolean, ByRef cancel As Boolean) As Architectural.Tools.ActionDrawResult Implements Architectural.Tools.ITool.ActionDraw
            If ViewAction Then Return Architectural.Tools.ActionDrawResult.Empty

            Dim T1 As Architectural.Elements.aPoint

            Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            T1 = GetCurrentPoint()
            figures.AddRange(GetActionDrawFigures(T1))

            Return New Architectural.Tools.ActionDrawResult(figures).Drawn(DirectCast(action, VectorDraw.Professional.Actions.ActionManager))
        End Function

        ''' <summary>
        ''' Escape alone ends the tool. If Alt, Ctrl or Shift is held, the key is ignored.
        ''' </summary>
        Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements Architectural.Tools.ITool.ProcessKeyStroke
            If Not lAlt And Not lCtrl And Not lShift Then
                If KeyCode = Keys.Escape Then
                    DeactivateTool()
                End If
            End If
        End Sub

        Public Sub ClearActionDrawFigures() Implements Architectural.Tools.ITool.ClearActionDrawFigures
        End Sub

#Region "Mouse"

        Private Sub SetCursor(Cursor As Drawings.CursorType)
            _vd.SetCursor(Cursor)
        End Sub

        ''' <summary>
        ''' Placement happens on mouse-up, so the mouse-down handler only filters and does nothing
        ''' further.
        ''' </summary>
        Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseDown
            If Not e.Button = MouseButtons.Left Then Exit Sub

            If ViewAction Then Exit Sub
        End Sub

        ''' <summary>
        ''' The order of checks matters. A pending context-menu close is consumed first, a right
        ''' click only opens the menu, and view actions are skipped. Only then is a point resolved
        ''' and an element placed.
        ''' </summary>
        Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseUp
            mouseUpEventArgs = e

            If _ContextMenuIsVisible Then
                _ContextMenuIsVisible = False
                Exit Sub
            End If

            If e.Button = MouseButtons.Right Then
                _ContextMenuIsVisible = True
                _ContextMenu.Show(Cursor.Position)
                Exit Sub
            End If

            If ViewAction Then Exit Sub

            Dim pwa As Architectural.Elements.aPoint = GetCurrentPoint()

            ' Worked example: the angle field is 90, giving π/2 radians. With auto-rotate on, a
            ' snapped wall line at angle 0 and an "ext" side add 0 and π, giving 3π/2, which RToD
            ' turns into 270 degrees.
            Dim rotAngle As Double = AngleInRads

            If AutoRotate Then
                If TypeOf pwa.TopMostElement Is Architectural.Elements.Wall Then
                    rotAngle += pwa.WallLine.Angle
                    If pwa.OnWallLine.ToLowerInvariant = "ext" Then rotAngle += Math.PI
                End If
            End If

            rotAngle = Geometry.Angle.RToD(rotAngle)

            ' The first click of a split heat pump only stores the outdoor point and angle, and
            ' exits without creating anything. Monobloc pumps and boilers are created on their
            ' first click.
            If Type = GeneratorType.HeatPump Then
                If _HeatPumpType = Products.HeatPumpTypes.Split Then
                    If _Point1 Is Nothing Then
                        _Point1 = pwa
                        _angleInDegrees = rotAngle
                        Exit Sub
                    End If
                End If
            End If

            AddHeatGeneratorElement(pwa, rotAngle)

            ' AddHeatGeneratorElement already calls Reset, which clears these fields. Clearing
            ' them here too leaves the tool ready for a new placement.
            _Point1 = Nothing
            _angleInDegrees = 0.0
        End Sub

        Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseLeave
        End Sub

#End Region

#End Region

#Region "PropertyGrid Handling"

        ''' <summary>
        ''' Configures the grid for the current selection. A single generator gets its full property
        ''' set, with categories and editors. Any other selection count gets only the three legend
        ''' properties. The single-selection branch uses DirectCast, so the selected element must be
        ''' a HeatGenerator.
        ''' </summary>
        Public Sub InitializePropertyGrid(proGrid As WindowsForms.XPropertyGrid, Selection As List(Of Architectural.Elements.Element)) Implements Architectural.Tools.ITool.InitializePropertyGrid
            Dim pg As PropertiesGrid.PropData

            proGrid.Initialize(New String() {})
            If Selection.Count = 1 Then
                Dim hg As Elements.HeatGenerator = DirectCast(Selection(0), Elements.HeatGenerator)

                Select Case True
                    ' Both boiler kinds share one property list. Heat pumps add operating and
                    ' capacity fields, and split pumps also get the indoor unit's position and
                    ' legend properties.
                    Case TypeOf hg Is Elements.GasBoiler, TypeOf hg Is Elements.HeatingBoiler
                        proGrid.AddProperties(New String() {
                            "Name", "Flat", "CONNECTION_PIPE", "ModelBrandName", "ModelSeriesName", "UNBOUND_ModelTable", "Model",
                            "ModelSizing", "ModelDimensions", "CONNECTION_PORT", "Q80_60", "Q50_30", "Q_DHW", "Efficiency",
                            "Point", "Elevation", "Angle", "LegendVisible", "LegendPoint", "LegendAngle", "LegendTextHeight",
                            "InletAccessories", "OutletAccessories"
                            })

                    Case TypeOf hg Is Elements.HeatPump
                        Dim hp As Elements.HeatPump = DirectCast(hg, Elements.HeatPump)
                        If hp.IsSplit Then
                            proGrid.AddProperties(New String() {
                                "Name", "Flat", "CONNECTION_PIPE", "ModelBrandName", "ModelSeriesName", "UNBOUND_ModelTable", "Model",
                                "ModelSizing", "ModelDimensions", "CONNECTION_PORT", "Operation", "HasDomesticHotWaterTank", "HasElectricHeater", "InverterDriven",
                                "QH_30_35", "QH_40_45", "QH_47_55", "QH_55_65", "QC_7_12", "QC_18_23",
                                "ModelSizingForm", "GraphAxisTa", "GraphAxisQ", "Two", "ElectricHeaterFlag", "CrossSectionIndex",
                                "Point", "Elevation", "Angle", "LegendVisible", "LegendPoint", "LegendAngle", "LegendTextHeight",
                                "IndoorPoint", "IndoorElevation", "IndoorAngle", "IndoorLegendVisible", "IndoorLegendPoint",
                                "IndoorLegendAngle", "IndoorLegendTextHeight", "InletAccessories", "OutletAccessories"
                            })

                            ' The indoor unit's point and legend point are edited as X and Y
                            ' sub-properties, under categories of their own separate from the
                            ' outdoor unit.
                            pg = proGrid.Properties("IndoorPoint")
                            pg.Category = "Cat_LayoutIndoorUnit"
                            pg.EditorType = PropertiesGrid.EditorTypes.SubObject
                            pg.AddSubProperties(New String() {"X", "Y"})
                            pg = Nothing
                            pg = proGrid.Properties("IndoorLegendPoint")
                            pg.Category = "Cat_LegendBoxIndoorUnit"
                            pg.EditorType = PropertiesGrid.EditorTypes.SubObject
                            pg.AddSubProperties(New String() {"X", "Y"})
                            pg = Nothing
                        Else
                            proGrid.AddProperties(New String() {
                                "Name", "Flat", "CONNECTION_PIPE", "ModelBrandName", "ModelSeriesName", "UNBOUND_ModelTable", "Model",
                                "ModelSizing", "ModelDimensions", "CONNECTION_PORT", "Operation", "HasDomesticHotWaterTank", "HasElectricHeater", "InverterDriven",
                                "QH_30_35", "QH_40_45", "QH_47_55", "QH_55_65", "QC_7_12", "QC_18_23",
                                "ModelSizingForm", "GraphAxisTa", "GraphAxisQ", "Two", "ElectricHeaterFlag", "CrossSectionIndex",
                                "Point", "Elevation", "Angle", "LegendVisible", "LegendPoint", "LegendAngle", "LegendTextHeight",
                                "InletAccessories", "OutletAccessories"
                            })
                        End If

                        ' The sizing form is a button with no bound value.
                        ' PropertyGridButtonClicked opens the heat pump sizing dialog when it is
                        ' pressed.
                        pg = proGrid.Properties("ModelSizingForm")
                        pg.Category = "Cat_Graphics"
                        pg.ButtonImage = Imaging.Utils.GetImage("common\table.png")
                        pg.EditorType = PropertiesGrid.EditorTypes.Button
                        pg.UnboundValue = "-"
                        pg = Nothing

                        ' These heat pump fields are shown for information only and cannot be
                        ' edited in the grid.
                        proGrid.Properties("GraphAxisTa").AllowEdit = False
                        proGrid.Properties("GraphAxisQ").AllowEdit = False
                        proGrid.Properties("Two").AllowEdit = False
                        proGrid.Properties("ElectricHeaterFlag").AllowEdit = False
                        proGrid.Properties("CrossSectionIndex").AllowEdit = False
                End Select

                proGrid.Properties("CONNECTION_PIPE").Category = "Cat_General"
                proGrid.Properties("ModelBrandName").Category = "Cat_Model"
                proGrid.Properties("ModelSeriesName").Category = "Cat_Model"
                proGrid.Properties("CONNECTION_PORT").Category = "Cat_Model"
                proGrid.Properties("ModelDimensions").Category = "Cat_Model"

                ' The flat combo lists "-" (meaning no flat) followed by every flat in the
                ' building, each carrying the Flat object as its value.
                pg = proGrid.Properties("Flat")
                pg.Category = "Cat_General"
                pg.EditorType = PropertiesGrid.EditorTypes.Combobox
                pg.ComboBoxItems.Clear()
                pg.ComboBoxStyle = ComboBoxStyle.DropDownList

                pg.ComboBoxItems.Add(New WindowsForms.XComboItem("-", Nothing))
                pg.ComboBoxItems.AddRange(_Project.Building.Flats.Select(Function(f) New WindowsForms.XComboItem(f.Name, f)))
                pg = Nothing

                ' The model table has no bound property. The button shows the current table's
                ' name, or "-" when there is none, and PropertyGridButtonClicked handles the
                ' click.
                pg = proGrid.Properties("UNBOUND_ModelTable")
                pg.Category = "Cat_Model"
                pg.ButtonImage = Imaging.Utils.GetImage("common\table.png")
                pg.EditorType = PropertiesGrid.EditorTypes.Button
                pg.UnboundValue = If(hg.ProductTable Is Nothing, "-", hg.ProductTable.Name)
                pg = Nothing

                ' The model combo is filled only when a product table exists. It can be edited
                ' only when the generator's sizing is set to ByUser. PropertyGrid_ChangedData
                ' keeps both rules in step after edits.
                pg = proGrid.Properties("Model")
                pg.Category = "Cat_Model"
                pg.EditorType = PropertiesGrid.EditorTypes.Combobox
                pg.ComboBoxItems.Clear()
                If Not (hg.ProductTable Is Nothing) Then
                    pg.ComboBoxItems.AddRange(hg.ProductTable.Models.Select(Function(m) New WindowsForms.XComboItem(m.Name, m)))
                    pg.UnboundValue = hg.ProductModel
                End If
                pg.AllowEdit = hg.ModelSizing = Piping.Elements.Sizing.ByUser
                pg = Nothing

                ' The project-wide legend setting controls what is shown. NoneObject hides both
                ' legend categories entirely. ToAllObjects hides the per-object visibility and
                ' text height fields. PerObjectCase leaves every legend field editable.
                Select Case _Project.HeatingSettings.ObjectLegendEnum
                    Case CentralHeating.ProjectShowObjectsLegend.NoneObject
                        proGrid.HideCategory("Cat_LegendBox")
                        proGrid.HideCategory("Cat_LegendBoxIndoorUnit")

                    Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                        proGrid.Properties("LegendVisible").Visible = False
                        proGrid.Properties("LegendTextHeight").Visible = False
                        ' Indoor legend properties exist only for split heat pumps, so both are
                        ' checked for before being hidden.
                        If proGrid.Properties.ContainsKey("IndoorLegendVisible") Then proGrid.Properties("IndoorLegendVisible").Visible = False
                        If proGrid.Properties.ContainsKey("IndoorLegendTextHeight") Then proGrid.Properties("IndoorLegendTextHeight").Visible = False

                    Case CentralHeating.ProjectShowObjectsLegend.PerObjectCase
                        ' Don't do anything
                End Select

                pg = proGrid.Properties("Point")
                pg.Category = "Cat_Layout"
                pg.EditorType = PropertiesGrid.EditorTypes.SubObject
                pg.AddSubProperties(New String() {"X", "Y"})
                pg = Nothing

                pg = proGrid.Properties("LegendPoint")
                pg.Category = "Cat_LegendBox"
                pg.EditorType = PropertiesGrid.EditorTypes.SubObject
                pg.AddSubProperties(New String() {"X", "Y"})
                pg = Nothing

                ' Each accessory property opens an accessory editor through its button. Table and
                ' Model sub-properties appear only when at least one accessory exists.
                pg = proGrid.Properties("InletAccessories")
                pg.Category = "Cat_Accessories"
                pg.EditorType = PropertiesGrid.EditorTypes.ButtonName
                pg.ButtonImage = Imaging.Utils.GetImage("Products/ballvalve16.png")
                If hg.InletAccessories.Count > 0 Then pg.AddSubProperties(New String() {"Table", "Model"}, False)
                pg = Nothing

                pg = proGrid.Properties("OutletAccessories")
                pg.Category = "Cat_Accessories"
                pg.EditorType = PropertiesGrid.EditorTypes.ButtonName
                pg.ButtonImage = Imaging.Utils.GetImage("Products/ballvalve16.png")
                If hg.OutletAccessories.Count > 0 Then pg.AddSubProperties(New String() {"Table", "Model"}, False)
                pg = Nothing

            Else
                proGrid.AddProperties(New String() {"LegendVisible", "LegendAngle", "LegendTextHeight"})
            End If
        End Sub

        ''' <summary>
        ''' Converts a grid edit into undoable changes without applying them. A table change is
        ''' recorded only when a new value is supplied, and that change is marked as modifying the
        ''' generator. A model change records the new and the current model. Any other property
        ''' gives an empty list.
        ''' </summary>
        Public Shared Function GetPropertyChanges(propGrid As WindowsForms.XPropertyGrid, hg As Elements.HeatGenerator, propertyName As String, newValue As Object) As List(Of Undo.UndoableChange)

            Dim changes As New List(Of Undo.UndoableChange)

            Select Case propertyName.ToLowerInvariant
                Case "unbound_modeltable"
                    ' The current model is read into m but not used.
                    Dim t As Object = hg.ProductTable
                    Dim m As Object = hg.ProductModel
                    If Not (newValue Is Nothing) Then
                        changes.Add(New Undo.UndoableChange(hg, "ModelTable", newValue, t))
                        changes(0).ElementModified = hg
                    End If

                Case "model"
                    changes.Add(New Undo.UndoableChange(hg, "Model", newValue, hg.ProductModel))

            End Select

            Return changes
        End Function


        ''' <summary>
        ''' Runs after a change is applied to refresh dependent grid rows. A sizing change toggles
        ''' whether Model is editable. A table change refills the model combo from the new table.
        ''' Every case ends by refreshing the grid.
        ''' </summary>
        Public Shared Sub PropertyGrid_ChangedData(propGrid As WindowsForms.XPropertyGrid, cmd As Undo.Command, propertyItem As PropertiesGrid.PropData, BoundObject As Elements.HeatGenerator)
            Select Case propertyItem.FullPath.ToLowerInvariant
                Case "modelsizing"
                    propGrid.Properties("Model").AllowEdit = (BoundObject.ModelSizing = Piping.Elements.Sizing.ByUser)

                Case "unbound_modeltable"
                    Dim pg As PropertiesGrid.PropData = propGrid.Properties("Model")
                    pg.ComboBoxItems.Clear()
                    If Not (BoundObject.ProductTable Is Nothing) Then
                        pg.ComboBoxItems.AddRange(BoundObject.ProductTable.Models.Select(Function(m) New WindowsForms.XComboItem(m.Name, m)))
                        pg.UnboundValue = BoundObject.ProductModel
                    End If
                    pg = Nothing
                    propGrid.UpdateComboItems("Model")
            End Select
            propGrid.UpdateProperties(False, False)
        End Sub

        ''' <summary>
        ''' Handles the grid's button editors and returns the changes to apply. An empty list means
        ''' the dialog was cancelled or nothing changed. The model table case picks a model through
        ''' SelectModel. It always records the table change, and records the model change only for
        ''' ByUser sizing. The last change added is marked as modifying the element, and the grid's
        ''' table label and model combo are refreshed at once.
        ''' </summary>
        Public Function PropertyGridButtonClicked(pg As WindowsForms.XPropertyGrid, propertyPath As String, hgen As Elements.HeatGenerator, VDControl3D As VectorDraw.Professional.Control.VectorDrawBaseControl) As List(Of Undo.UndoableChange)

            Dim changes As New List(Of Undo.UndoableChange)

            Select Case propertyPath.ToLowerInvariant
                Case "unbound_modeltable"
                    Dim model As VelmeMex.Products.Model = SelectModel(hgen)
                    If Not (model Is Nothing) Then
                        changes.Add(New Undo.UndoableChange(hgen, "ModelTable", model.Table, hgen.ProductTable))
                        If hgen.ModelSizing = Piping.Elements.Sizing.ByUser Then
                            changes.Add(New Undo.UndoableChange(hgen, "Model", model, hgen.ProductModel))
                        End If
                        changes(changes.Count - 1).ElementModified = hgen

                        pg.Properties("UNBOUND_ModelTable").UnboundValue = model.Table.Name
                        With pg.Properties("Model")
                            .ComboBoxItems.Clear()
                            .ComboBoxItems.AddRange(model.Table.Models.Select(Function(m) New WindowsForms.XComboItem(m.Name, m)))
                        End With
                        pg.UpdateComboItems("Model")
                    End If

                Case "inletaccessories"
                    ' The accessory editor receives the pipe link that matches the accessory's
                    ' element port. It returns a command, or Nothing when the edit produced none,
                    ' and only the command's changes are passed on.
                    Dim link As Piping.Elements.PipeLink = hgen.PipeLinks.GetLink(Piping.Products.ModelConnection.Directions.[In], Piping.Products.ConnectionPort.ConnectionTypes.Hydraulic)
                    Dim Undocmd As Architectural.UndoCommands.ArchElementCommand = Piping.UI.Util.EditElementAccessories(_Project, VDControl3D, hgen, hgen.PipeLinks.GetLinkByElementPort(hgen.InletAccessories.ElementPort))
                    If Not (Undocmd Is Nothing) Then changes.AddRange(Undocmd.Changes)

                Case "outletaccessories"
                    Dim link As Piping.Elements.PipeLink = hgen.PipeLinks.GetLink(Piping.Products.ModelConnection.Directions.Out, Piping.Products.ConnectionPort.ConnectionTypes.Hydraulic)
                    Dim Undocmd As Architectural.UndoCommands.ArchElementCommand = Piping.UI.Util.EditElementAccessories(_Project, VDControl3D, hgen, hgen.PipeLinks.GetLinkByElementPort(hgen.OutletAccessories.ElementPort))
                    If Not (Undocmd Is Nothing) Then changes.AddRange(Undocmd.Changes)

                ' This button exists only in the heat pump property lists, so the CType cast here
                ' assumes a heat pump. After OK, the table label and model combo are rebuilt from
                ' the heat pump's table, even when the form returned no changes.
                Case "modelsizingform"
                    Dim Hp As Elements.HeatPump = CType(hgen, Elements.HeatPump)
                    Dim f_j As New UI.frmHeatPumpSizing(Hp, hgen.Project)
                    If f_j.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim lst As IEnumerable(Of Undo.UndoableChange) = f_j.GetChanges
                        If lst.Count <> 0 Then
                            changes.AddRange(lst)
                        End If
                        pg.Properties("UNBOUND_ModelTable").UnboundValue = Hp.Model.Table.Name
                        With pg.Properties("Model")
                            .ComboBoxItems.Clear()
                            .ComboBoxItems.AddRange(hgen.ProductTable.Models.Select(Function(m) New WindowsForms.XComboItem(m.Name, m)))
                        End With
                        pg.UpdateComboItems("Model")
                        pg.UpdateProperties(False, False)
                    End If
            End Select

            Return changes
        End Function

        ''' <summary>
        ''' Loads the shared localized string set once, for the language current on the first call.
        ''' Later calls reuse it and pass any params on to the string lookup.
        ''' </summary>
        Public Shared Function Strings(key As String, ParamArray params() As String) As String
            If _Strings Is Nothing Then _Strings = New VelmeMex.Localization.LocalizedStrings($"Heating\HeatGeneratorTool_{Applications.Application.Current.Language}")
            Return _Strings.LocalizedString(key, params)
        End Function

        ''' <summary>
        ''' Builds a ribbon for an already placed generator, with only the accessories groups and a
        ''' localized label for its kind. An element matching none of the three kinds gets an empty
        ''' label.
        ''' </summary>
        Public Shared Function SelectedElementToolset(element As Elements.HeatGenerator) As WindowsForms.Toolsets.Toolset
            Dim so As String = String.Empty
            If TypeOf element Is Elements.HeatPump Then
                so = Applications.SimpleLocalization.L("Heat pump", "Α.Θερμότητας")
            ElseIf TypeOf element Is Elements.GasBoiler Then
                so = Applications.SimpleLocalization.L("Gas boiler", "Λέβητας αερίου")
            ElseIf TypeOf element Is Elements.HeatingBoiler Then
                so = Applications.SimpleLocalization.L("Heating boiler", "Λέβητας θερ.")
            End If
            Dim ts As New WindowsForms.Toolsets.Toolset("HeatGeneratorTool")
            Dim tabModel As New WindowsForms.Toolsets.RibbonTab("TabModel", "Model", "", True)

            ts.Ribbon.Tabs.Add(tabModel)
            tabModel.AddGroups(
            WindowsForms.Toolsets.RibbonGroups.GetAccessories(Applications.Application.Current.Language, so))

            Return ts
        End Function


        Private Shared _Strings As VelmeMex.Localization.LocalizedStrings = Nothing

        ''' <summary>
        ''' Offers the project's tables in the same product category as the current model, with the
        ''' current model passed to the dialog. It returns the chosen model, or Nothing when the
        ''' dialog is not confirmed with OK.
        ''' </summary>
        Private Shared Function SelectModel(hgen As Elements.HeatGenerator) As VelmeMex.Products.Model
            Dim cat As VelmeMex.Products.Categories = VelmeMex.Products.Manager.Instance.GetModelCategory(hgen.ProductModel)
            Dim tables As IEnumerable(Of VelmeMex.Products.ModelTable) = hgen.Project.GetProductTables(cat)
            Dim frmModels As New VelmeMex.Products.UI.frmSelectProjectProducts(cat, tables, hgen.Project)

            If frmModels.ShowDialog(hgen.ProductModel) = DialogResult.OK Then
                Return frmModels.SelectedModel
            End If
            Return Nothing
        End Function



        ''' <summary>
        ''' Builds drag-preview figures for moving a generator. If the drag started on a legend,
        ''' only that legend is redrawn at its displaced point, the indoor legend for a heat pump
        ''' whose down point is tagged "indoor". Otherwise the body sketch is built at its current
        ''' position and then translated. The proximity threshold computed first is not used
        ''' further.
        ''' </summary>
        Public Shared Function GetMovePreview(vd As vdControls.vdFramedControl, Document As Drawings.Document, DownPoint As Architectural.Elements.aPoint, CurrentPoint As Architectural.Elements.aPoint, Element As Elements.HeatGenerator, LengthUnit As Integer) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim proximityThreshold As Double = Element.Floor.Building.DefaultValues.PointProximityThresholdPixels * vd.BaseControl.ActiveDocument.ActiveLayOut.PixelSize
            Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            If DownPoint.Type = Architectural.Elements.aPoint.PointType.Legend Then
                If Not (DownPoint.Tag Is Nothing) AndAlso DownPoint.Tag.ToLowerInvariant = "indoor" Then
                    If TypeOf Element Is Elements.HeatPump Then
                        Dim Hp As Elements.HeatPump = CType(Element, Elements.HeatPump)
                        Dim LegendPoint As Geometry.Point = Hp.IndoorLegendPoint.GetDisplaced(DownPoint, CurrentPoint)
                        figures.AddRange(Drawings.CommonSketches.GetLegendPreview(vd.BaseControl.ActiveDocument, LegendPoint, Hp.IndoorLegendLines, Hp.IndoorLegendTextHeight, Hp.IndoorLegendWidth, Hp.IndoorLegendAngle))
                    End If
                Else
                    Dim LegendPoint As Geometry.Point = Element.LegendPoint.GetDisplaced(DownPoint, CurrentPoint)
                    figures.AddRange(Drawings.CommonSketches.GetLegendPreview(vd.BaseControl.ActiveDocument, LegendPoint, Element.LegendLines, Element.LegendTextHeight, Element.LegendWidth, Element.LegendAngle))
                End If
            Else
                ' The reference point is the outdoor point by default. When the down point is
                ' tagged "indoor", the indoor unit's point is used and only the indoor unit sketch
                ' is produced.
                Dim ElePoint As New Geometry.Point(Element.Point)

                If TypeOf Element Is Elements.HeatPump Then
                    Dim Hp As Elements.HeatPump = CType(Element, Elements.HeatPump)
                    If Not (DownPoint.Tag Is Nothing) AndAlso DownPoint.Tag.ToLowerInvariant = "indoor" Then
                        ElePoint = New Geometry.Point(Hp.IndoorPoint)
                        figures.AddRange(CType(Hp.GetSketchIndoorUnit(Document.vdDoc, selected:=False, sketchType:=Architectural.Sketches.Sketcher2D.SketchType.Preview).Figures, IEnumerable(Of VectorDraw.Professional.vdPrimaries.vdFigure)))
                    Else
                        figures.AddRange(CType(Hp.GetSketch(Document.vdDoc, selected:=False, sketchType:=Architectural.Sketches.Sketcher2D.SketchType.Preview).Figures, IEnumerable(Of VectorDraw.Professional.vdPrimaries.vdFigure)))
                    End If
                Else
                    figures.AddRange(CType(Element.GetSketch(Document.vdDoc, selected:=False, sketchType:=Architectural.Sketches.Sketcher2D.SketchType.Preview).Figures, IEnumerable(Of VectorDraw.Professional.vdPrimaries.vdFigure)))
                End If

                Dim DisplacedPoint As Geometry.Point = ElePoint.GetDisplaced(DownPoint, CurrentPoint)

                ' The two translations give a net shift of DisplacedPoint minus ElePoint. For
                ' example, ElePoint (2,3) and DisplacedPoint (5,4) move every figure by (3,1).
                Dim displacementMatrix As New VectorDraw.Geometry.Matrix
                displacementMatrix.TranslateMatrix(-1 * ElePoint.TogPoint)
                displacementMatrix.TranslateMatrix(DisplacedPoint.TogPoint)
                For Each drawingFigure As VectorDraw.Professional.vdPrimaries.vdFigure In figures
                    drawingFigure.Transformby(displacementMatrix)
                Next
            End If

            Return figures
        End Function

        ''' <summary>
        ''' Turns a drag from FromPoint to ToPoint into undoable changes. A drag that starts on a
        ''' legend moves only that legend point. A drag on the body moves the outdoor or indoor
        ''' point, and also moves the end segment of each connected pipe. For a heat pump, the
        ''' indoor target is chosen either by an "indoor" tag or by FromPoint lying inside the
        ''' indoor legend or indoor body box.
        ''' </summary>
        Public Shared Function GetMoveChanges(FromPoint As Architectural.Elements.aPoint, ToPoint As Architectural.Elements.aPoint, Element As Elements.HeatGenerator) As List(Of Undo.UndoableChange)
            Dim changes As New List(Of Undo.UndoableChange)
            Dim Ename As String = ""

            Dim Hp As Elements.HeatPump = Nothing
            If TypeOf Element Is Elements.HeatPump Then Hp = Element

            If FromPoint.Type = Architectural.Elements.aPoint.PointType.Legend OrElse Element.LegendBoundingBox.IsPointInside(FromPoint) OrElse
                (Not Hp Is Nothing AndAlso Hp.IndoorLegendBoundingBox.IsPointInside(FromPoint)) Then

                ' AndAlso binds tighter than OrElse, so this reads as (tag present and equal to
                ' "indoor") or (a heat pump whose indoor legend box contains the point).
                If Not (FromPoint.Tag Is Nothing) AndAlso FromPoint.Tag.ToLowerInvariant = "indoor" OrElse
                    (Not Hp Is Nothing AndAlso Hp.IndoorLegendBoundingBox.IsPointInside(FromPoint)) Then

                    Dim LegendPoint As Geometry.Point = Hp.IndoorLegendPoint.GetDisplaced(FromPoint, ToPoint)
                    changes.Add(New Undo.UndoableChange(Hp, "IndoorLegendPoint", New Geometry.Point(LegendPoint), Hp.IndoorLegendPoint))
                Else
                    Dim LegendPoint As Geometry.Point = Element.LegendPoint.GetDisplaced(FromPoint, ToPoint)
                    changes.Add(New Undo.UndoableChange(Element, "LegendPoint", New Geometry.Point(LegendPoint), Element.LegendPoint))
                End If
            Else
                If Not (FromPoint.Tag Is Nothing) AndAlso FromPoint.Tag.ToLowerInvariant = "indoor" OrElse
                    (Not Hp Is Nothing AndAlso Hp.IndoorBoundingBox.IsPointInside(FromPoint)) Then


                    Dim Point As Geometry.Point = Hp.IndoorPoint.GetDisplaced(FromPoint, ToPoint)
                    changes.Add(New Undo.UndoableChange(Hp, "IndoorPoint", New Geometry.Point(Point), Hp.IndoorPoint))
                Else
                    ' The new point is stored as a fresh copy, with the current point kept as the
                    ' undo value.
                    Dim Point As Geometry.Point = Element.Point.GetDisplaced(FromPoint, ToPoint)
                    changes.Add(New Undo.UndoableChange(Element, "Point", New Geometry.Point(Point), Element.Point))
                End If

                ' A pipe is attached by its first segment unless its ToElement is this generator,
                ' in which case its last segment is used. That segment is shifted by the same
                ' FromPoint to ToPoint drag through the connection-pipe editor.
                For Each cp As Elements.ConnectionPipe In Element.ConnectedPipes

                    Dim segm As Geometry.Line = cp.Polyline.FirstSegment
                    If cp.ToElement Is Element Then
                        segm = cp.Polyline.LastSegment
                    End If

                    Dim mover As New Piping.Tools.ConnectionPipeEditor(New PipeTool)
                    changes.AddRange(mover.GetLineSegmentMoveChanges(FromPoint, ToPoint, segm, cp, False, 0, ""))

                Next

            End If

            Return changes
        End Function

#End Region

#Region "Privates"

        ''' <summary>
        ''' Exposes _Type for internal reads. GetToolset also reads it while the constructor is
        ''' still running, which is why _Type is assigned before GetToolset is called.
        ''' </summary>
        Private ReadOnly Property Type As GeneratorType
            Get
                Return _Type
            End Get
        End Property

        ''' <summary>
        ''' True while the document is in a view action. Mouse handling and preview drawing are
        ''' skipped during that time.
        ''' </summary>
        Private ReadOnly Property ViewAction As Boolean
            Get
                Return Architectural.Tools.Util.IsInViewAction(document)
            End Get
        End Property

#Region "toolset"

        ''' <summary>
        ''' These three properties read live tool values from the toolset by key each time they are
        ''' used, so a change in the ribbon takes effect on the next redraw or click.
        ''' </summary>
        Private ReadOnly Property AutoRotate As Boolean
            Get
                Return DirectCast(Toolset.GetTool("HGAutoRotate"), WindowsForms.Toolsets.StateButton).Checked
            End Get
        End Property

        Private ReadOnly Property AngleInRads As Double
            Get
                Return Geometry.Angle.DToR(DirectCast(Toolset.GetTool("HGAngle"), WindowsForms.Toolsets.NumericUpDown).Value)
            End Get
        End Property

        Private ReadOnly Property WallSnapOffset As Double
            Get
                Return DirectCast(Toolset.GetTool("HGWallSnapOffset"), WindowsForms.Toolsets.NumericUpDown).Value
            End Get
        End Property
#End Region

        ''' <summary>
        ''' The default boiler models are the first model of the project's default table, so each
        ''' table must hold at least one model.
        ''' </summary>
        Private ReadOnly Property DefaultHeatBoilerModel As Products.HeatBoilerModel
            Get
                Return _Project.DefaultHeatBoilerTable.Models(0)
            End Get
        End Property

        Private ReadOnly Property DefaultGasBoilerModel As CrossDomain.Products.GasBoilerModel
            Get
                Return _Project.DefaultGasBoilerTable.Models(0)
            End Get
        End Property

        ''' <summary>
        ''' Uses the default heat pump table when its type matches the tool's subtype. Otherwise it
        ''' uses the first project heat pump table of that subtype. If no table matches, it falls
        ''' back to the default table's first model.
        ''' </summary>
        Private ReadOnly Property DefaultHeatPumpModel As Products.HeatPumpModel
            Get
                If _Project.DefaultHeatPumpTable.HeatPumpType = _HeatPumpType Then
                    Return _Project.DefaultHeatPumpTable.Models(0)
                Else
                    Dim tbl As Products.HeatPumpTable = _Project.HeatPumps.ToList.FirstOrDefault(Function(hp) hp.HeatPumpType = _HeatPumpType)
                    If Not (tbl Is Nothing) Then Return tbl.Models(0)
                    Return _Project.DefaultHeatPumpTable.Models(0)
                End If
            End Get
        End Property

        Private Sub ArrowClick(sender As Object, e As EventArgs)
            DeactivateTool()
        End Sub

#Region "DrawingFigures"

        ''' <summary>
        ''' Produces the cursor preview. With auto-rotate on and a wall snap, it also draws the
        ''' wall's middle line as a gray dashed guide and adds the wall angle, plus π on the "ext"
        ''' side, to the rotation. Before the first click, the full generator is sketched at the
        ''' cursor. After the first click of a split heat pump, the outdoor unit is pinned at
        ''' _Point1 and only the indoor unit is sketched following the cursor.
        ''' </summary>
        Private Function GetActionDrawFigures(pt As Architectural.Elements.aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' Rotation Angle

            Dim rotAngle As Double = AngleInRads

            If AutoRotate Then
                If TypeOf pt.TopMostElement Is Architectural.Elements.Wall Then
                    Dim wall As Architectural.Elements.Wall = DirectCast(pt.TopMostElement, Architectural.Elements.Wall)
                    Dim WallLineFig As VectorDraw.Professional.vdFigures.vdLine = pt.WallLine.ToVdline(document, System.Drawing.Color.Gray)
                    WallLineFig.LineType = document.LineTypes.FindName("DASHED")
                    figures.Add(WallLineFig)
                    rotAngle += pt.WallLine.Angle
                    If pt.OnWallLine.ToLowerInvariant = "ext" Then rotAngle += Math.PI
                End If
            End If

            If _Point1 Is Nothing Then
                Select Case Type
                    Case GeneratorType.HeatingBoiler
                        _HeatingBoilerPreview.Point = pt
                        _HeatingBoilerPreview.Angle = Geometry.Angle.RToD(rotAngle)
                        _HeatingBoilerPreview.UpdateGeometry()
                        figures.AddRange(CType(_HeatingBoilerPreview.GetSketch(document, selected:=False, sketchType:=Architectural.Sketches.Sketcher2D.SketchType.Preview).Figures, IEnumerable(Of VectorDraw.Professional.vdPrimaries.vdFigure)))

                    Case GeneratorType.WallHungBoiler
                        _GasBoilerPreview.Point = pt
                        _GasBoilerPreview.Angle = Geometry.Angle.RToD(rotAngle)
                        _GasBoilerPreview.UpdateGeometry(True)
                        figures.AddRange(CType(_GasBoilerPreview.GetSketch(document, selected:=False, sketchType:=Architectural.Sketches.Sketcher2D.SketchType.Preview).Figures, IEnumerable(Of VectorDraw.Professional.vdPrimaries.vdFigure)))

                    Case GeneratorType.HeatPump
                        _HeatPumpPreview.Point = pt
                        _HeatPumpPreview.Angle = Geometry.Angle.RToD(rotAngle)
                        _HeatPumpPreview.UpdateGeometry()
                        figures.AddRange(CType(_HeatPumpPreview.GetSketch(document, selected:=False, sketchType:=Architectural.Sketches.Sketcher2D.SketchType.Preview).Figures, IEnumerable(Of VectorDraw.Professional.vdPrimaries.vdFigure)))

                End Select
            Else
                Select Case Type
                    Case GeneratorType.HeatPump
                        _HeatPumpPreview.Point = _Point1
                        _HeatPumpPreview.IndoorPoint = pt
                        _HeatPumpPreview.IndoorAngle = Geometry.Angle.RToD(rotAngle)
                        _HeatPumpPreview.UpdateGeometry()
                        figures.AddRange(CType(_HeatPumpPreview.GetSketchIndoorUnit(document, selected:=False, sketchType:=Architectural.Sketches.Sketcher2D.SketchType.Preview).Figures, IEnumerable(Of VectorDraw.Professional.vdPrimaries.vdFigure)))
                    ' Only heat pumps ever set _Point1, so the other types have no second-stage
                    ' preview.
                    Case Else
                End Select
            End If

            Return figures
        End Function

#End Region


        ''' <summary>
        ''' Creates the element at p, rotated by angleInDegrees. The elevation is the type's default
        ''' floor-to-level setting plus the top of the last non-ceiling slab in the snapshot whose
        ''' outline contains the point. For example, a slab at elevation 0 with thickness 0.15 and a
        ''' setting of 1.2 give 1.35. If no slab contains the point, the slab term stays 0.
        ''' </summary>
        Private Sub AddHeatGeneratorElement(p As Architectural.Elements.aPoint, angleInDegrees As Double)
            Dim DefaultFFL As Double = 0.0
            Dim DefaultFFL_HP_pipes As Double = 0.0
            Dim DefaultSlabElev As Double = 0.0

            For Each slab As Architectural.Elements.Slab In _Slabs
                If Not slab.IsCeiling Then
                    If slab.OuterPolyline.Includes(p) Then
                        DefaultSlabElev = slab.Elevation + slab.Thickness
                    End If

                    ' For split heat pumps, the slab under the stored outdoor point is measured
                    ' separately. Its top is added to the heat pump setting for the outdoor unit.
                    If _Type = GeneratorType.HeatPump AndAlso _HeatPumpType = Products.HeatPumpTypes.Split Then
                        If slab.OuterPolyline.Includes(_Point1) Then
                            DefaultFFL_HP_pipes = slab.Elevation + slab.Thickness
                        End If
                    End If
                End If
            Next

            Dim HGen As Elements.HeatGenerator = Nothing
            Dim Ename As String = ""
            ' CurrentCount is computed here but not used further.
            Dim CurrentCount As Integer = MyBuilding.CountElements(GetType(Elements.HeatGenerator)) + 1


            Select Case Type
                Case GeneratorType.HeatingBoiler
                    Ename = New ElementLabeler(_Project.Building).GetNewHeatingBoilerName()
                    DefaultFFL = _Project.HeatingSettings.Default_FFL_FSGEN
                    HGen = New Elements.HeatingBoiler(Ename, p, angleInDegrees, DefaultFFL + DefaultSlabElev, DefaultHeatBoilerModel, MyBuilding.ActiveFloor, MyBuilding.ActiveFlat, _Project)

                Case GeneratorType.HeatPump
                    Ename = New ElementLabeler(_Project.Building).GetNewHeatPumpName()
                    DefaultFFL = _Project.HeatingSettings.Default_FFL_HP

                    If _HeatPumpType = Products.HeatPumpTypes.Split Then
                        ' Split pumps receive the stored outdoor point and angle with their
                        ' elevation, then the clicked indoor point and angle with the wall-mounted
                        ' generator setting as its elevation. No slab height is added to that
                        ' indoor elevation.
                        HGen = New Elements.HeatPump(Ename, _Point1, _angleInDegrees, DefaultFFL + DefaultFFL_HP_pipes, p, angleInDegrees, _Project.HeatingSettings.Default_FFL_WMGEN, DefaultHeatPumpModel, MyBuilding.ActiveFloor, MyBuilding.ActiveFlat, _Project)
                    Else
                        HGen = New Elements.HeatPump(Ename, p, angleInDegrees, DefaultFFL + DefaultSlabElev, DefaultHeatPumpModel, MyBuilding.ActiveFloor, MyBuilding.ActiveFlat, _Project)
                    End If

                Case GeneratorType.WallHungBoiler
                    DefaultFFL = _Project.HeatingSettings.Default_FFL_WMGEN
                    Ename = New ElementLabeler(_Project.Building).GetNewGasBoilerName()
                    HGen = New Elements.GasBoiler(Ename, p, angleInDegrees, DefaultFFL + DefaultSlabElev, DefaultGasBoilerModel, MyBuilding.ActiveFloor, MyBuilding.ActiveFlat, _Project)

            End Select

            ' The element is not inserted directly. It is wrapped in an add-to-list change on the
            ' building's element list, labelled with the generated name, and handed to the host
            ' through UndoableCommand.
            Dim addCmd = New Architectural.UndoCommands.AddElementsCommand(Undo.UndoableChange.AddToList(HGen, MyBuilding.Elements), $"{Ename} added")
            HGen.UpdateGeometry()

            RaiseEvent UndoableCommand(addCmd)
            Reset()
        End Sub

        ''' <summary>
        ''' Takes the active action's ortho point in the building's length unit and records it as
        ''' the unsnapped point before any snapping. When auto-rotate is on, TestWallPoint may then
        ''' move X and Y next to a wall and tag the point with that wall. The proximity threshold
        ''' computed here is not used further.
        ''' </summary>
        Private Function GetCurrentPoint() As Architectural.Elements.aPoint
            Dim vdLayout3D As VectorDraw.Professional.Actions.ActionManager = document.ActiveLayOut.ActiveAction
            Dim pwa As New Architectural.Elements.aPoint(vdLayout3D.OrthoPoint, MyBuilding.LengthUnit)
            Dim proximityThreshold As Double = MyBuilding.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize

            pwa.UnsnappedPoint = New Geometry.Point(pwa.X, pwa.Y, 0, -1, -1)

            If AutoRotate Then
                TestWallPoint(pwa)
            End If

            Return pwa
        End Function

        ''' <summary>
        ''' Snaps a point beside the first wall in the snapshot whose left or right face lies within
        ''' 0.3 m of it, after unit conversion. Walls are checked in list order, so the first wall
        ''' within tolerance wins, not necessarily the nearest. The left face marks the point "ext"
        ''' and pushes it a quarter turn counter-clockwise from the middle line's direction. The
        ''' right face marks it "int" and pushes it a quarter turn the other way. Returns False and
        ''' leaves the point untouched when no wall qualifies.
        ''' </summary>
        Private Function TestWallPoint(currentPoint As Architectural.Elements.aPoint) As Boolean
            Dim WallTolerance As Double = Units.UnitConverter.Convert(0.3, Units.Length.meter, MyBuilding.LengthUnit)
            Dim GeneratorDepth As Double = Units.UnitConverter.Convert(300, Units.Length.meter, MyBuilding.LengthUnit)

            ' The depth of the default model for the current stage is used: the outdoor depth
            ' before a split pump's first click, the indoor depth after it, and the boiler depth
            ' for boilers.
            If Type = GeneratorType.HeatPump AndAlso Not DefaultHeatPumpModel Is Nothing Then
                If _Point1 Is Nothing Then
                    GeneratorDepth = DefaultHeatPumpModel.OU_Depth
                Else
                    GeneratorDepth = DefaultHeatPumpModel.IU_Depth
                End If
            ElseIf Type = GeneratorType.WallHungBoiler AndAlso Not DefaultGasBoilerModel Is Nothing Then
                GeneratorDepth = DefaultGasBoilerModel.Depth
            ElseIf Type = GeneratorType.HeatingBoiler AndAlso Not DefaultHeatBoilerModel Is Nothing Then
                GeneratorDepth = DefaultHeatBoilerModel.Depth
            End If

            GeneratorDepth = Units.ConvertDimensionsToLength(GeneratorDepth, MyBuilding.LengthUnit)

            For Each wall As Architectural.Elements.Wall In _Walls
                Dim LeftProjection As Geometry.Point = currentPoint.GetProjection(wall.LeftLine)
                Dim RightProjection As Geometry.Point = currentPoint.GetProjection(wall.RightLine)

                ' Only walls for which both face projections exist are considered. The nearer of
                ' the two decides the side.
                If Not LeftProjection Is Nothing AndAlso Not RightProjection Is Nothing Then
                    Dim Closest As Geometry.Point = currentPoint.GetClosest(New List(Of Geometry.Point) From {LeftProjection, RightProjection})

                    If currentPoint.Distance2D(Closest) < WallTolerance Then
                        Dim offsetAngle As Double = 0.0
                        Select Case Closest
                            Case LeftProjection
                                currentPoint.OnWallLine = "ext"
                                offsetAngle = Math.PI / 2
                            Case RightProjection
                                currentPoint.OnWallLine = "int"
                                offsetAngle = -Math.PI / 2
                        End Select

                        currentPoint.TopMostElement = wall
                        currentPoint.WallLine = wall.MiddleLine
                        ' The snapped point lies half the generator depth plus the snap offset
                        ' away from the chosen face, so the unit's back rests against the wall
                        ' with the configured gap. For example, a depth of 0.4 and an offset of
                        ' 0.05 place the point 0.25 from the face.
                        Dim snapped As Geometry.Point = Closest.Polar(wall.MiddleLine.Angle + offsetAngle, GeneratorDepth / 2 + WallSnapOffset)

                        currentPoint.X = snapped.X
                        currentPoint.Y = snapped.Y

                        Return True
                    End If
                End If

            Next

            Return False
        End Function


#End Region

    End Class

End Namespace
