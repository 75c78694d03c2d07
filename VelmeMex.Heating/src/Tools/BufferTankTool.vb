' Provides an interactive drawing tool that places buffer tank elements on the active floor, plus
' shared helpers for editing tanks that already exist. While the cursor moves, ActionDraw previews
' a reusable dummy tank at the current point. The preview's rotation is the ribbon angle, plus the
' wall angle when auto-rotate is on. A left click builds a real tank and raises UndoableCommand
' with an add-elements command. A right click or Escape ends the tool. The shared members lay out
' the property grid for a selected tank, turn grid edits and drags into undoable changes, swap its
' model through a selection dialog and draw move previews. Activate must run before any preview,
' because it creates the dummy element that GetActionDrawFigures updates.
Option Strict On
Option Explicit On

Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.UI
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.TSystem.Collections.Generic
Imports VelmeMex.Serialization
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Imaging
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.UI
Imports VelmeMex.Heating.Tools
Imports VelmeMex.Applications
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.Actions
Imports vdControls.vdFramedControl
Imports VectorDraw.Actions
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Control
Imports VectorDraw.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.WindowsForms
Imports VelmeMex.Drawings

Namespace Tools
    ''' <summary>
    ''' Implements ITool, so the host routes mouse, keyboard, drawing and property-grid calls here.
    ''' Only the two-argument constructor sets up the viewport, building, toolset and context menu
    ''' that the drawing members rely on.
    ''' </summary>
    Public Class BufferTankTool
        Implements ITool

#Region " Tool implementation"

        'Ο BufferTankTool ενημερώνει τον χειριστή-φορέα (τον main form) ότι θέλει να ακυρώσει τον εαυτό του 
        Public Event Deactivate(ByVal list As List(Of Element)) Implements ITool.Deactivate

        'Ο BufferTankTool ενημερώνει τον χειριστή-φορέα (τον main form) ότι πρέπει να ετοιμάσει μια "Undoable" εντολή καταγραφής αλλαγών (changes 
        'αποθηκευμένες μέσα στην command που του στέλνει για undo/redo. 
        'Ο main form περνάει πάντα την command αυτή (που προέρχεται από δω) στον εκάστοτε controller-Έγγραφο (Floor) για να γραφτούν τα changes.
        Public Event UndoableCommand(ByVal Command As Undo.Command) Implements ITool.UndoableCommand

        'Ο BufferTankTool ενημερώνει τον χειριστή-φορέα (τον main form) ότι πρέπει να κάνει refresh το ribbon
        'Ο main form διαμοιράζει την ενημέρωση στους διάφορους tool ελεγκτές του
        Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset
#End Region
        ''' <summary>
        ''' Holds the arguments of the latest MouseUp. They are stored before any branching, so
        ''' right clicks and menu-dismissing clicks are recorded too.
        ''' </summary>
        Protected mouseUpEventArgs As System.Windows.Forms.MouseEventArgs
        ''' <summary>
        ''' Supplies the flats combo refreshed on each Activate, and the flats ribbon group appended
        ''' by GetToolset.
        ''' </summary>
        Private ReadOnly flatManager As Architectural.UI.FlatManager
        Private ReadOnly _vd As VectorDraw.Professional.Control.VectorDrawBaseControl
        ''' <summary>
        ''' Not ReadOnly because SetDocument can replace it. Redraws, previews, the view-action
        ''' check and GetCurrentPoint all read this field.
        ''' </summary>
        Private document As vdDocument
        Private ReadOnly ActiveProject As HeatingProject
        Private ReadOnly MyBuilding As Building
        Private ReadOnly _StatusLabel As Windows.Forms.Label
        Private ReadOnly _Tooltip As Architectural.UI.Tooltip
        Private ReadOnly _MouseCursor As CursorType = CursorType.Normal
        Private ReadOnly _ExtraTools As HeatingExtraTools
        Private _ContextMenu As ContextMenuStrip
        Private _CMArrow As ToolStripMenuItem

        ''' <summary>
        ''' Toggled by MouseUp, so the click that dismisses an open context menu is swallowed
        ''' instead of placing a tank.
        ''' </summary>
        Private _ContextMenuIsVisible As Boolean

        Private ReadOnly MyToolset As Toolset
#Region " Dummy element"
        ''' <summary>
        ''' Preview-only tank, recreated on every Activate. Each preview changes only its point,
        ''' angle and legend visibility, and it is never put into a command.
        ''' </summary>
        Private DummyElement As BufferTank
#End Region

        ''' <summary>
        ''' Sets only the project. The flat manager, viewport, document, building, toolset and
        ''' context menu stay Nothing, so Activate, ActionDraw and every ribbon-reading property
        ''' need the other constructor.
        ''' </summary>
        Public Sub New(ByVal Project As HeatingProject)
            Me.ActiveProject = Project
        End Sub

        Public Sub New(ByVal vd As VectorDraw.Professional.Control.VectorDrawBaseControl, ByVal Project As HeatingProject)
            ' Must be created before GetToolset runs, because GetToolset appends
            ' flatManager.GetFlatsGroup() to the ribbon.
            flatManager = New FlatManager(Project)
            _vd = vd
            Me.document = vd.ActiveDocument
            Me.ActiveProject = Project
            Me.MyBuilding = Project.Building
            MyToolset = GetToolset()

            InitializeContextMenu()
        End Sub

        Private Sub InitializeContextMenu()
            _ContextMenu = New ContextMenuStrip

            ' The single menu item takes its caption from the localized strings loaded by
            ' MyStrings. Clicking it ends the tool through ArrowClick.
            _CMArrow = New ToolStripMenuItem(MyStrings("cmnuFinish"), Utils.GetImage("Cursors\black_arrow_16.png"))
            _ContextMenu.Items.Add(_CMArrow)

            AddHandler _CMArrow.Click, AddressOf ArrowClick
        End Sub

        Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
            Get
                Return GetType(BufferTank)
            End Get
        End Property

        ''' <summary>
        ''' Swaps only the drawing target. The dummy element and toolset are kept, and the next
        ''' preview, redraw or point lookup uses the new document.
        ''' </summary>
        Public Sub SetDocument(ByVal document As vdDocument) Implements ITool.SetDocument
            Me.document = document
        End Sub

        ''' <summary>
        ''' Switches to the pencil cursor and refreshes the flats list. It then builds a fresh dummy
        ''' tank at the origin with angle 0 and elevation 0. The dummy uses the first model of the
        ''' project's default table, sits on the active floor and has no flat.
        ''' </summary>
        Public Sub Activate(Optional ByVal ToolActivationArgs As Object = Nothing) Implements ITool.Activate
            SetCursor(CursorType.Pencil)

            flatManager.UpdateFlatsCombo()
            '   Initialize dummy element used for previews etc
            DummyElement = New BufferTank("Dummy BufferTank", New Geometry.Point(0, 0, 0),
                                    0, 0, DefaultBufferTankModel, MyBuilding.ActiveFloor, Nothing, ActiveProject)

            _Point = Nothing
            _angleInDegrees = 0
        End Sub

        ''' <summary>
        ''' Called after every placement as well as on deactivation. The tool therefore stays active
        ''' for further tanks, while the cursor returns to Normal.
        ''' </summary>
        Public Sub Reset() Implements ITool.Reset
            SetCursor(CursorType.Normal)
            _Point = Nothing
            _angleInDegrees = 0
        End Sub

        ''' <summary>
        ''' Passing True to Redraw repaints the document, removing the last preview. Deactivate
        ''' carries Nothing because the tool hands back no element list.
        ''' </summary>
        Public Sub DeactivateTool() Implements ITool.DeactivateTool
            Reset()
            document.Redraw(True)
            RaiseEvent Deactivate(Nothing)
        End Sub

        Public ReadOnly Property Name As String Implements ITool.Name
            Get
                Return "BufferTankTool"
            End Get
        End Property

        Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
            Get
                Return MyToolset
            End Get
        End Property



        ''' <summary>
        ''' No string commands are handled; every cmd and arg is ignored.
        ''' </summary>
        Public Sub Action(ByVal cmd As String, ByVal arg As Object) Implements ITool.Action

        End Sub

        Private _Point As aPoint = Nothing
        Private _angleInDegrees As Double = 0

        ''' <summary>
        ''' During a view action it returns ActionDrawResult.Empty, so no preview is drawn.
        ''' Otherwise it rebuilds the preview figures at the current point on every call and binds
        ''' them to the running action. The cancel flag is never changed.
        ''' </summary>
        Public Function ActionDraw(ByVal sender As Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef cancel As Boolean) _
            As ActionDrawResult Implements ITool.ActionDraw

            If ViewAction Then Return ActionDrawResult.Empty

            Dim figs As New List(Of vdFigure)

            Dim pt As aPoint = GetCurrentPoint()
            figs.AddRange(GetActionDrawFigures(pt))

            ' CType throws InvalidCastException when action is not a BaseAction.
            Dim vdact = CType(action, BaseAction)


            Return New ActionDrawResult(figs).Drawn(vdact)
        End Function
        ''' <summary>
        ''' Built afresh on each read from the keys of the toolset's tools, lower-cased with the
        ''' invariant culture. For example, "BTAutoRotate" becomes "btautorotate".
        ''' </summary>
        Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
            Get
                Dim ret As New List(Of String)

                For Each tool As Tool In Toolset.GetTools(True, True, True)
                    ret.Add(tool.Key.ToLowerInvariant)
                Next

                Return ret
            End Get
        End Property

        ''' <summary>
        ''' Forwards the ribbon state change under toolkey straight to this tool's toolset.
        ''' </summary>
        Public Sub UpdateMyToolset(ByVal toolkey As String, ByVal e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset

            Toolset.UpdateToolState(toolkey, e)

        End Sub

        ''' <summary>
        ''' Only a bare Escape, with no Alt, Ctrl or Shift, ends the tool. Any other key or
        ''' combination is ignored.
        ''' </summary>
        Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As Keys) Implements ITool.ProcessKeyStroke
            If Not (lAlt) And Not (lCtrl) And Not (lShift) Then
                Select Case KeyCode
                    Case Keys.Escape
                        DeactivateTool()
                End Select
            End If

        End Sub

        ''' <summary>
        ''' Nothing is cleared here, because ActionDraw builds a new figure list on every call.
        ''' </summary>
        Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures

        End Sub

        Public Sub PrefilterCommand(ByVal cmd As Undo.Command) Implements ITool.PrefilterCommand

        End Sub


        ''' <summary>
        ''' Tanks are placed on MouseUp. MouseDown only screens out non-left buttons and view
        ''' actions, and changes nothing.
        ''' </summary>
        Public Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) _
            Implements ITool.MouseDown
            If e.Button <> Windows.Forms.MouseButtons.Left Then Return

            If ViewAction Then Return

        End Sub

        ''' <summary>
        ''' Handles three cases in order. A click while the menu is open only closes the menu state.
        ''' A right click opens the menu. Any other button, outside a view action, places a tank.
        ''' </summary>
        Public Sub MouseUp(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
            mouseUpEventArgs = e

            If _ContextMenuIsVisible Then
                _ContextMenuIsVisible = False
            Else
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    _ContextMenuIsVisible = True
                    ' Shows the menu at the screen cursor position rather than at the event's
                    ' client coordinates.
                    _ContextMenu.Show(Windows.Forms.Cursor.Position)
                Else
                    If ViewAction Then Return
                    Dim pt As aPoint = GetCurrentPoint()

                    ' Uses the same angle rule as GetActionDrawFigures, so the placed tank matches
                    ' the preview. For example, a ribbon angle of 30°, a wall line at π/2 and the
                    ' "ext" side give 30° + 90° + 180° = 300°. The result is not wrapped into
                    ' 0–360.
                    Dim angleInRads = Me.AngleInRads
                    If AutoRotate Then
                        If TypeOf pt.TopMostElement Is Wall Then
                            angleInRads += pt.WallLine.Angle
                            ' The comparison is case-insensitive. Being on the exterior side of
                            ' the wall turns the tank half a turn, so it faces the other way.
                            If pt.OnWallLine.ToLowerInvariant = "ext" Then
                                angleInRads += System.Math.PI
                            End If
                        End If
                    End If
                    Dim angleAsNeeded = Geometry.Angle.RToD(angleInRads)
                    AddBufferTankElement(pt, angleAsNeeded)
                End If
            End If
        End Sub


        Public Sub MouseLeave(ByVal e As System.EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

        End Sub

        ''' <summary>
        ''' Resets the grid, then builds rows only for a single selection. That selection is cast to
        ''' BufferTank, and the cast throws for any other element type. Tables with the b3/b4 port
        ''' pair get a third pipe and port and two extra accessory rows. A selection of any other
        ''' size gets just the three legend properties.
        ''' </summary>
        Public Sub InitializePropertyGrid(ByVal proGrid As XPropertyGrid, ByVal Selection As List(Of Element)) Implements ITool.InitializePropertyGrid

            proGrid.Initialize({})

            If Selection.Count = 1 Then
                Dim bf = CType(Selection(0), BufferTank)
                If bf.ModelTable.IsPortPair_b3_b4 Then
                    proGrid.AddProperties({"Name", "Flat", "CONNECTION_PIPE1", "CONNECTION_PIPE2", "CONNECTION_PIPE3",
                                          "ModelBrandName", "ModelSeriesName", "UNBOUND_ModelTable", "Model",
                                          "ModelDimensions", "TankCapacity", "Pmax", "InsulationThickness",
                                          "CONNECTION_PORT1", "CONNECTION_PORT2", "CONNECTION_PORT3", "Point", "Elevation", "Angle",
                                          "LegendVisible", "LegendPoint", "LegendAngle", "LegendTextHeight",
                                          "InletAccessoriesPort_a1", "OutletAccessoriesPort_a2",
                                          "OutletAccessoriesPort_b1", "InletAccessoriesPort_b2",
                                          "OutletAccessoriesPort_b3", "InletAccessoriesPort_b4"}, True, True)
                Else
                    proGrid.AddProperties({"Name", "Flat", "CONNECTION_PIPE1", "CONNECTION_PIPE2",
                                          "ModelBrandName", "ModelSeriesName", "UNBOUND_ModelTable", "Model",
                                          "ModelDimensions", "TankCapacity", "Pmax", "InsulationThickness",
                                          "CONNECTION_PORT1", "CONNECTION_PORT2", "Point", "Elevation", "Angle",
                                          "LegendVisible", "LegendPoint", "LegendAngle", "LegendTextHeight",
                                          "InletAccessoriesPort_a1", "OutletAccessoriesPort_a2",
                                          "OutletAccessoriesPort_b1", "InletAccessoriesPort_b2"}, True, True)
                End If


                ' The "-" item carries Nothing, so the tank can be left without a flat. One item
                ' per building flat follows, labelled by name.
                With proGrid.Properties("Flat")
                    .Category = "Cat_General"
                    .EditorType = EditorTypes.Combobox
                    .ComboBoxItems.Clear()
                    .ComboBoxStyle = ComboBoxStyle.DropDownList
                    .ComboBoxItems.Add(New XComboItem("-", Nothing))
                    .ComboBoxItems.AddRange(ActiveProject.Building.Flats.Select(Function(f) New XComboItem(f.Name, f)))
                End With

                ' Shown as a button with the table name, or "-" when there is no table. The click
                ' is handled in PropertyGridButtonClicked.
                With proGrid.Properties("UNBOUND_ModelTable")
                    .Category = "Cat_Model"
                    .ButtonImage = Utils.GetImage("common\table.png")
                    .EditorType = EditorTypes.Button
                    .UnboundValue = If(bf.ModelTable IsNot Nothing, bf.ModelTable.Name, "-")
                End With

                ' The model list comes from the tank's current table. Editing is locked while the
                ' tank is connected, matching the refusal in PropertyGridButtonClicked.
                With proGrid.Properties("Model")
                    .Category = "Cat_Model"
                    .EditorType = EditorTypes.Combobox
                    .ComboBoxItems.Clear()
                    If bf.ModelTable IsNot Nothing Then
                        .ComboBoxItems.AddRange(bf.ModelTable.Models.Select(Function(m) New XComboItem(m.Name, m)))
                        .UnboundValue = bf.Model
                    End If
                    .AllowEdit = Not bf.IsConnected
                End With

                ' Only X and Y are exposed here. Height is edited through the separate Elevation
                ' row.
                With proGrid.Properties("Point")
                    .Category = "Cat_Layout"
                    .EditorType = EditorTypes.SubObject
                    .AddSubProperties({"X", "Y"}, True)
                End With

                With proGrid.Properties("LegendPoint")
                    .Category = "Cat_LegendBox"
                    .EditorType = EditorTypes.SubObject
                    .AddSubProperties({"X", "Y"}, True)
                End With

                ' Applies the project-wide legend mode. NoneObject hides the whole legend
                ' category. ToAllObjects hides the per-object visibility and text height rows.
                ' PerObjectCase leaves every legend row as added.
                Select Case ActiveProject.HeatingSettings.ObjectLegendEnum

                    Case CentralHeating.ProjectShowObjectsLegend.NoneObject
                        proGrid.HideCategory("Cat_LegendBox")

                    Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                        proGrid.Properties("LegendVisible").Visible = False
                        proGrid.Properties("LegendTextHeight").Visible = False

                    Case CentralHeating.ProjectShowObjectsLegend.PerObjectCase
                End Select

                ' Each accessory row is a link with a valve icon. Its Table/Model sub-rows are
                ' added only when that port already has accessories.
                With proGrid.Properties("InletAccessoriesPort_a1")
                    .Category = "Cat_Accessories"
                    .EditorType = EditorTypes.Link
                    .ButtonImage = Utils.GetImage("Products/ballvalve16.png")
                    If bf.InletAccessoriesPort_a1.Count > 0 Then
                        .AddSubProperties({"Table", "Model"}, False)
                    End If
                End With

                With proGrid.Properties("OutletAccessoriesPort_a2")
                    .Category = "Cat_Accessories"
                    .EditorType = EditorTypes.Link
                    .ButtonImage = Utils.GetImage("Products/ballvalve16.png")
                    If bf.OutletAccessoriesPort_a2.Count > 0 Then
                        .AddSubProperties({"Table", "Model"}, False)
                    End If
                End With

                With proGrid.Properties("OutletAccessoriesPort_b1")
                    .Category = "Cat_Accessories"
                    .EditorType = EditorTypes.Link
                    .ButtonImage = Utils.GetImage("Products/ballvalve16.png")
                    If bf.OutletAccessoriesPort_b1.Count > 0 Then
                        .AddSubProperties({"Table", "Model"}, False)
                    End If
                End With

                With proGrid.Properties("InletAccessoriesPort_b2")
                    .Category = "Cat_Accessories"
                    .EditorType = EditorTypes.Link
                    .ButtonImage = Utils.GetImage("Products/ballvalve16.png")
                    If bf.InletAccessoriesPort_b2.Count > 0 Then
                        .AddSubProperties({"Table", "Model"}, False)
                    End If
                End With

                ' The b3/b4 rows get their category, editor and icon only when the model's own
                ' table has the port pair and the port list is non-empty. Otherwise they keep the
                ' grid's default setup.
                If bf.Model.BufferTankTable.IsPortPair_b3_b4 Then
                    If bf.OutletAccessoriesPort_b3.Count > 0 Then
                        With proGrid.Properties("OutletAccessoriesPort_b3")
                            .Category = "Cat_Accessories"
                            .EditorType = EditorTypes.Link
                            .ButtonImage = Utils.GetImage("Products/ballvalve16.png")
                            .AddSubProperties({"Table", "Model"}, False)
                        End With
                    End If
                    If bf.InletAccessoriesPort_b4.Count > 0 Then
                        With proGrid.Properties("InletAccessoriesPort_b4")
                            .Category = "Cat_Accessories"
                            .EditorType = EditorTypes.Link
                            .ButtonImage = Utils.GetImage("Products/ballvalve16.png")
                            .AddSubProperties({"Table", "Model"}, False)
                        End With
                    End If

                End If

            Else
                proGrid.AddProperties({"LegendVisible", "LegendAngle", "LegendTextHeight"}, True, True)
            End If
        End Sub

        ''' <summary>
        ''' Applies display name, help text, category and edit permission to an existing row. A
        ''' Nothing unboundValue leaves the row's current unbound value untouched.
        ''' </summary>
        Private Sub SetPropertyGridRow(ByVal proGrid As XPropertyGrid, ByVal propertyName As String,
                                       ByVal name As String, ByVal descriptionForHelp As String,
                                       ByVal category As String, ByVal allowEdit As Boolean,
                                       Optional ByVal unboundValue As Object = Nothing)

            With proGrid.Properties(propertyName)
                .Name = name
                .Description = descriptionForHelp
                .Category = category
                .AllowEdit = allowEdit
                If unboundValue IsNot Nothing Then
                    .UnboundValue = unboundValue
                End If
            End With
        End Sub

        ''' <summary>
        ''' Turns parallel name and element sequences into a drop-down list headed by a "-" item
        ''' that holds Nothing. The default index is shifted by one for that item. For example, -1
        ''' selects "-" and 2 selects the third supplied element.
        ''' </summary>
        Private Sub SetPropertyGridRowDropList(ByVal proGrid As XPropertyGrid, ByVal propertyName As String,
                                               ByVal name As String, ByVal descriptionForHelp As String,
                                               ByVal category As String, ByVal allowEdit As Boolean,
                                               ByVal elementsNames As IEnumerable(Of String),
                                               ByVal elements As IEnumerable(Of Object), Optional ByVal defaultValue As Integer = -1)

            SetPropertyGridRow(proGrid, propertyName, name, descriptionForHelp, category, allowEdit)

            With proGrid.Properties(propertyName)
                .EditorType = EditorTypes.Combobox
                .ComboBoxItems.Clear()
                .ComboBoxStyle = ComboBoxStyle.DropDownList
                ' Both sequences get their own leading entry, so positions stay aligned once the
                ' "-" item is added.
                elements = elements.Prepend(Nothing)  'βάζουμε και ένα nothing
                elementsNames = elementsNames.Prepend("-")
                For Each element In elements
                    ' Each name is found by the element's position, so the two sequences must have
                    ' the same length and order.
                    Dim nm As String = elementsNames(elements.ToList.IndexOf(element))
                    .ComboBoxItems.Add(New XComboItem(nm, element))
                Next
                .UnboundValue = .ComboBoxItems(defaultValue + 1)
            End With
        End Sub

        ''' <summary>
        ''' Builds a button row. Without an unboundValue the row shows "-", which the existing note
        ''' treats as the change marker.
        ''' </summary>
        Private Sub SetPropertyGridRowButton(ByVal proGrid As XPropertyGrid, ByVal propertyName As String,
                                       ByVal name As String, ByVal descriptionForHelp As String,
                                       ByVal category As String, ByVal allowEdit As Boolean,
                                       ByVal image As Image, Optional ByVal unboundValue As Object = Nothing)

            SetPropertyGridRow(proGrid, propertyName, name, descriptionForHelp, category, allowEdit, unboundValue)
            With proGrid.Properties(propertyName)
                .EditorType = EditorTypes.Button
                .ButtonImage = image
                If unboundValue IsNot Nothing Then
                    .UnboundValue = unboundValue
                Else
                    .UnboundValue = "-"  'Αυτό σηματοδοτεί τη νέα τιμή. Στο τέλος αν είναι Nothing μένει ως έχει. Αν είναι String (δηλ "-") σημαίνει ότι είναι αλλαγή. Στο τέλος κάποιος θα κληθεί να στείλει εντολή αλλαγής. Αυτό το αναλαμβάνει ο tool. Έτσι "διαλέγει" ο tool τι θέλει να κάνει 
                End If
            End With
        End Sub

        ''' <summary>
        ''' Turns a grid edit into undoable changes, matching names case-insensitively. Any name
        ''' other than the two cases below yields an empty list.
        ''' </summary>
        Public Shared Function GetPropertyChanges(ByVal propGrid As XPropertyGrid, ByVal bf As BufferTank,
                  ByVal propertyName As String, newValue As Object) As List(Of Undo.UndoableChange)

            Dim ret As New List(Of Undo.UndoableChange)

            Select Case propertyName.ToLowerInvariant
                Case "unbound_tablename"
                    Dim tableOld As Object = bf.ModelTable
                    Dim modelOld As Object = bf.Model
                    ' A Nothing table produces no change. Otherwise one ModelTable change is
                    ' recorded, and the tank is flagged as the modified element.
                    If newValue IsNot Nothing Then
                        ret.Add(New Undo.UndoableChange(bf, "ModelTable", newValue, tableOld))
                        ret(0).ElementModified = bf
                    End If

                Case "model"
                    ' Recorded unconditionally, so a Nothing model is stored as a change too.
                    ret.Add(New Undo.UndoableChange(bf, "Model", newValue, bf.Model))

            End Select
            Return ret
        End Function

        ''' <summary>
        ''' After the model table row changes, refills the Model combo from the tank's table. If the
        ''' table is Nothing, the combo is left empty. The grid is refreshed in every case.
        ''' </summary>
        Public Shared Sub PropertyGrid_ChangedData(ByVal propGrid As XPropertyGrid, ByVal cmd As Undo.Command, ByVal propertyItem As PropData, ByVal BoundObject As BufferTank)

            Select Case propertyItem.FullPath.ToLowerInvariant
                Case "unbound_modeltable"
                    Dim model = propGrid.Properties("Model")
                    model.ComboBoxItems.Clear()
                    If BoundObject.ModelTable IsNot Nothing Then
                        model.ComboBoxItems.AddRange(BoundObject.ModelTable.Models.Select(Function(m) New XComboItem(m.Name, m)))
                        model.UnboundValue = BoundObject.ModelTable
                    End If
                    propGrid.UpdateComboItems("Model")

            End Select

            'Δε χρειάζεται να κατανεμηθούν αλλαγές αν συνέβη κάτι, αλλά μπορεί να γίνει reinitialize
            'το property grid
            propGrid.UpdateProperties()
        End Sub

        ''' <summary>
        ''' An instance method because the accessory editor needs ActiveProject. It returns the
        ''' changes for the host to commit; paths it does not handle give an empty list.
        ''' </summary>
        Function PropertyGridButtonClicked(ByVal pg As XPropertyGrid, ByVal propertyPath As String, ByVal bTank As BufferTank,
                                           ByVal VDControl3D As VectorDrawBaseControl) As List(Of Undo.UndoableChange)

            Dim ret As New List(Of Undo.UndoableChange)

            Select Case propertyPath.ToLowerInvariant

                Case "unbound_modeltable"  'ΜΟΝΤΕΛΟ ΑΛΛΑΓΗ
                    ' A connected tank keeps its model, because a new model would change its
                    ' connection ports. The user gets a localized warning and no changes are
                    ' returned.
                    If bTank.IsConnected Then
                        Dim NotConnected As String = SimpleLocalization.L("Buffer Tank is already connected to hydraulic network. ",
                                                                           "Το δοχείο αδράνειας είναι ήδη συνδεδεμένο στο υδραυλικό δίκτυο.")
                        Dim ΝotAllowed As String = SimpleLocalization.L("Its BIM model is not allowed to change",
                                                                        "Το ΒΙΜ μοντέλο του δεν επιτρέπεται να αλλάξει")
                        Dim Because As String = SimpleLocalization.L("Because the connecting ports will change",
                                                                     "Διότι θα αλλάξουν οι πόρτες σύνδεσης")
                        Dim why As String = SimpleLocalization.L("Changing the BIM family/model of a Buffer Tank",
                                                                 "Αλλαγή της BIM οικογένειας/μοντέλου Δοχείου Αδράνειας")
                        MsgBox($"{NotConnected}{vbCrLf}{ΝotAllowed}{vbCrLf}{Because}", MsgBoxStyle.Exclamation, why)
                        Return ret
                    End If
                    ' The dialog offers the tables of the current model's category. Cancelling
                    ' returns Nothing and adds no change.
                    Dim model As VelmeMex.Products.Model = SelectModel(bTank)
                    If model IsNot Nothing Then
                        ' Records the table change and then the model change, with ElementModified
                        ' set only on the last one. The grid is updated at once to show the new
                        ' table name and its models.
                        ret.Add(New Undo.UndoableChange(bTank, "ModelTable", model.Table, bTank.ModelTable))
                        ret.Add(New Undo.UndoableChange(bTank, "Model", model, bTank.Model))
                        ret.Last.ElementModified = bTank

                        pg.Properties("UNBOUND_ModelTable").UnboundValue = model.Table.Name

                        With pg.Properties("Model")
                            .ComboBoxItems.Clear()
                            .ComboBoxItems.AddRange(model.Table.Models.Select(Function(m) New XComboItem(m.Name, m)))
                        End With
                        pg.UpdateComboItems("Model")
                    End If

                Case "inletaccessoriesport_a1"  'ΑΞΕΣΟΥΑΡ ΕΙΣΟΔΟΥ
                    Dim link = bTank.PipeLinks.GetLink(ModelConnection.Directions.[in], ConnectionPort.ConnectionTypes.DHW)
                    ' Opens the accessory editor for the pipe link on the port's element port.
                    ' Only the changes of a returned command are collected; a Nothing result adds
                    ' none.
                    Dim cmd = Piping.UI.Util.EditElementAccessories(ActiveProject, VDControl3D, bTank, bTank.PipeLinks.GetLinkByElementPort(bTank.InletAccessoriesPort_a1.ElementPort))
                    If cmd IsNot Nothing Then
                        ret.AddRange(cmd.Changes)
                    End If

                Case "outletaccessoriesport_a2"  'ΑΞΕΣΟΥΑΡ ΕΞΟΔΟΥ
                    Dim link = bTank.PipeLinks.GetLink(ModelConnection.Directions.out, ConnectionPort.ConnectionTypes.DHW)
                    Dim cmd = Piping.UI.Util.EditElementAccessories(ActiveProject, VDControl3D, bTank, bTank.PipeLinks.GetLinkByElementPort(bTank.OutletAccessoriesPort_a2.ElementPort))
                    If cmd IsNot Nothing Then
                        ret.AddRange(cmd.Changes)
                    End If

            End Select
            Return ret
        End Function

        ''' <summary>
        ''' Builds the placement ribbon: a Model tab with a buffer tank group and then the flats
        ''' group. The keys "BTAutoRotate" and "BTAngle" are the ones AutoRotate and AngleInRads
        ''' look up.
        ''' </summary>
        Private Function GetToolset() As Toolset

            Dim ts As New Toolset("BufferTankTool")
            Dim tabModel As New RibbonTab("TabModel", "Model")
            ts.Ribbon.Tabs.Add(tabModel)

            Dim groupBufferTank As New RibbonGroup("GroupBT", SimpleLocalization.L("Buffer tank", "Δοχείο αδράνειας"))
            tabModel.Groups.Add(groupBufferTank)
            Dim AutoRotateButtonTool = New StateButton("BTAutoRotate", SimpleLocalization.L("Auto rotate to wall", "Αυτόματη περιστροφή σε τοίχο"),
                                                      SimpleLocalization.L("Auto rotate to wall", "Αυτόματη περιστροφή σε τοίχο"), "Architectural\auto_rotate_16.png", "Architectural\auto_rotate_32.png",
                                                      Tool.ToolSize.Normal, "BTRotAngle", Nothing, True)
            ' Its value is read in degrees by AngleInRads on every preview and click.
            Dim AngleNud = New NumericUpDown("BTAngle", SimpleLocalization.L("Rotation angle", "Γωνία Περιστροφής"),
                                                     0, 5, 360, -360, 50, HorizontalAlignment.Right, 1, "BTRotAngle", "drawings\angle_16.png") With
                                                     {.Tooltip = SimpleLocalization.L("Rotation angle", "Γωνία Περιστροφής")}

            ' Distance-from-wall spinner with a tooltip but no caption.
            Dim delWallNud = New NumericUpDown("ΒΤWallSnapOffset", "", 0, 0.01D, 0.2D,
                                                        0, 50, HorizontalAlignment.Right, 3, "", "heating\pipes_wall_spacing_16.png") With {.Tooltip = SimpleLocalization.L("Distance from wall", "Απόσταση από τοίχο.")}
            groupBufferTank.Tools.AddRange({AutoRotateButtonTool, AngleNud, delWallNud})


            tabModel.Groups.Add(flatManager.GetFlatsGroup())
            Return ts

        End Function

        Private Sub SetCursor(ByVal Cursor As CursorType)
            _vd.SetCursor(Cursor)
        End Sub

        ''' <summary>
        ''' True while the document runs a view action. Preview, MouseDown and placement all bail
        ''' out then.
        ''' </summary>
        Private ReadOnly Property ViewAction As Boolean
            Get
                Return Architectural.Tools.Util.IsInViewAction(document)
            End Get
        End Property

        ''' <summary>
        ''' Read from the ribbon on every call, so toggling the button affects the very next
        ''' preview.
        ''' </summary>
        Private ReadOnly Property AutoRotate As Boolean
            Get
                Return CType(Toolset.GetTool("BTAutoRotate"), StateButton).Checked
            End Get
        End Property

        ''' <summary>
        ''' Converts the spinner's degrees to radians. For example, 90 becomes π/2. CDbl is needed
        ''' because Value arrives as an Object.
        ''' </summary>
        Private ReadOnly Property AngleInRads As Double
            Get
                Dim angleAsSet As Object = CType(Toolset.GetTool("BTAngle"), NumericUpDown).Value
                Return Geometry.Angle.DToR(CDbl(angleAsSet))
            End Get
        End Property

        Private ReadOnly Property WallSnapOffset As Double
            Get
                Dim OffsetAsSet As Object = CType(Toolset.GetTool("BTWallSnapOffset"), NumericUpDown).Value
                Return CDbl(OffsetAsSet)
            End Get
        End Property

        ''' <summary>
        ''' Always the first model of the project's default buffer tank table, so that table must
        ''' hold at least one model.
        ''' </summary>
        Private ReadOnly Property DefaultBufferTankModel As BufferTankModel
            Get
                Return CType(ActiveProject.DefaultBufferTankTable.Models(0), BufferTankModel)
            End Get
        End Property
        Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
            Get
                Return _ContextMenu
            End Get
        End Property

        ''' <summary>
        ''' Handler for the context-menu item; it ends the tool as Escape does.
        ''' </summary>
        Private Sub ArrowClick(ByVal sender As Object, ByVal e As System.EventArgs)
            DeactivateTool()
        End Sub


#Region " Localization Strings"
        ''' <summary>
        ''' Shared across all tool instances and loaded lazily on the first MyStrings call. The
        ''' language current at that call is kept for every later lookup.
        ''' </summary>
        Private Shared _Strings As LocalizedStrings = Nothing

        Public Shared Function MyStrings(ByVal key As String, ParamArray params() As String) As String
            If _Strings Is Nothing Then _Strings = New LocalizedStrings("Heating\HeatGeneratorTool_" & Applications.Application.Current.Language)
            Return _Strings.LocalizedString(key, params)
        End Function

#End Region

        ''' <summary>
        ''' Ribbon used for a selected tank: a Model tab holding the accessory groups, captioned
        ''' "Buffer tank" in the current language.
        ''' </summary>
        Public Shared Function SelectedElementToolset(ByVal btank As BufferTank) As Toolset
            Dim ts As New Toolset("BufferTankTool")
            Dim tabModel As New RibbonTab("TabModel", "Model")
            ts.Ribbon.Tabs.Add(tabModel)
            tabModel.AddGroups(RibbonGroups.GetAccessories(Applications.Application.Current.Language, SimpleLocalization.L("Buffer tank", "Δοχείο αδράνειας")))
            Return ts

        End Function


        ''' <summary>
        ''' Looks up the current model's category and the project's tables for it. It opens the
        ''' selection dialog preset to the current model, returning the pick on OK and Nothing
        ''' otherwise.
        ''' </summary>
        Private Shared Function SelectModel(ByVal buffer As BufferTank) As VelmeMex.Products.Model

            Dim category = VelmeMex.Products.Manager.Instance.GetModelCategory(buffer.Model)
            Dim tables = buffer.Project.GetProductTables(category)
            Dim frm = New frmSelectProjectProducts(category, tables, buffer.Project)
            If frm.ShowDialog(buffer.Model) = Windows.Forms.DialogResult.OK Then
                Return frm.SelectedModel

            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Two cases. Dragging an "indoor" legend point previews the legend box at its displaced
        ''' spot; a legend point with any other tag yields an empty list. Any other drag previews
        ''' the tank's sketch moved by the drag offset.
        ''' </summary>
        Public Overloads Shared Function GetMovePreview(ByVal vd As vdControls.vdFramedControl, ByVal Document As Document, ByVal DownPoint As aPoint, ByVal CurrentPoint As aPoint, ByVal Element As BufferTank,
                                   ByVal LengthUnit As Integer) As List(Of vdFigure)

            Dim MyPixSize As Double = Element.Floor.Building.DefaultValues.PointProximityThresholdPixels * vd.BaseControl.ActiveDocument.ActiveLayOut.PixelSize

            Dim ret As New List(Of vdFigure)

            If DownPoint.Type = aPoint.PointType.Legend Then
                If DownPoint.Tag.ToLowerInvariant = "indoor" Then
                    Dim NewLegendPoint = Element.LegendPoint.GetDisplaced(DownPoint, CurrentPoint)

                    ret.AddRange(CommonSketches.GetLegendPreview(vd.BaseControl.ActiveDocument, NewLegendPoint, Element.LegendLines, Element.LegendTextHeightFinal, Element.LegendWidth, Element.LegendAngle))
                End If
            Else
                Dim pt As New Geometry.Point(Element.Point)
                ret.AddRange(Element.GetSketch(Document.vdDoc, False, Architectural.Sketches.Sketcher2D.SketchType.Preview).Figures)

                Dim displacedPoint = pt.GetDisplaced(DownPoint, CurrentPoint)

                Dim MoveMatrix As New VectorDraw.Geometry.Matrix
                ' The two translations add up to one move from the old point to the displaced one.
                ' For example, a point at (2,3) displaced to (5,3) shifts every figure by (3,0).
                MoveMatrix.TranslateMatrix(-1 * pt.TogPoint)
                MoveMatrix.TranslateMatrix(displacedPoint.TogPoint)
                For Each e In ret
                    e.Transformby(MoveMatrix)
                Next

            End If
            Return ret
        End Function

        ''' <summary>
        ''' Returns one change: LegendPoint when the drag starts on a legend point or inside the
        ''' legend bounding box, otherwise Point. New values are fresh Geometry.Point copies, and
        ''' the old value is the current point.
        ''' </summary>
        Public Overloads Shared Function GetMoveChanges(ByVal fromPoint As aPoint, ByVal toPoint As aPoint, ByVal element As BufferTank) As List(Of Undo.UndoableChange)

            Dim ret As New List(Of Undo.UndoableChange)

            Dim BufferTankElement As BufferTank = TryCast(element, BufferTank)

            If (fromPoint.Type = aPoint.PointType.Legend OrElse element.LegendBoundingBox.IsPointInside(fromPoint, 0)) OrElse (BufferTankElement IsNot Nothing AndAlso BufferTankElement.LegendBoundingBox.IsPointInside(fromPoint, 0)) Then
                'ΜΕΤΑΚΙΝΗΣΗ ΛΕΖΑΝΤΑΣ
                If fromPoint.Tag IsNot Nothing AndAlso fromPoint.Tag.ToLowerInvariant = "indoor" OrElse (BufferTankElement IsNot Nothing AndAlso BufferTankElement.LegendBoundingBox.IsPointInside(fromPoint, 0)) Then

                    Dim NewLegendPoint = BufferTankElement.LegendPoint.GetDisplaced(fromPoint, toPoint)
                    ret.Add(New Undo.UndoableChange(BufferTankElement, "LegendPoint", New Geometry.Point(NewLegendPoint),
                                                    BufferTankElement.LegendPoint))

                Else
                    Dim NewLegendPoint = element.LegendPoint.GetDisplaced(fromPoint, toPoint)
                    ret.Add(New Undo.UndoableChange(element, "LegendPoint", New Geometry.Point(NewLegendPoint),
                                                    element.LegendPoint))
                End If
            Else
                'ΜΕΤΑΚΙΝΗΣΗ ΣΤΟΙΧΕΙΟΥ
                If (fromPoint.Tag IsNot Nothing AndAlso fromPoint.Tag.ToLowerInvariant = "indoor") OrElse (BufferTankElement IsNot Nothing AndAlso BufferTankElement.BoundingBox.IsPointInside(fromPoint, 0)) Then

                    Dim displacedPoint = BufferTankElement.Point.GetDisplaced(fromPoint, toPoint)
                    ret.Add(New Undo.UndoableChange(BufferTankElement, "Point", New Geometry.Point(displacedPoint),
                                                    BufferTankElement.Point))
                Else

                    Dim displacedPoint = element.Point.GetDisplaced(fromPoint, toPoint)
                    ret.Add(New Undo.UndoableChange(element, "Point", New Geometry.Point(displacedPoint),
                                                    element.Point))
                End If
            End If

            Return ret

        End Function

#Region " ActionDraw Preview"

        ''' <summary>
        ''' Builds the placement preview. With auto-rotate over a wall it adds a dashed gray copy of
        ''' the wall segment and turns the tank by the wall angle, plus half a turn on the "ext"
        ''' side. The dummy tank is then sketched at the cursor.
        ''' </summary>
        Private Function GetActionDrawFigures(ByVal pt As aPoint) As List(Of vdFigure)
            Dim ret As New List(Of vdFigure)
            Dim angleInRads = Me.AngleInRads


            If AutoRotate Then
                If TypeOf pt.TopMostElement Is Wall Then
                    Dim theWall = CType(pt.TopMostElement, Wall)
                    Dim wallSegmentLine As VectorDraw.Professional.vdFigures.vdLine =
                                      pt.WallLine.ToVdline(document, System.Drawing.Color.Gray,
                                                           VdConstLineWeight.LW_0)
                    wallSegmentLine.LineType = document.LineTypes.FindName("DASHED")

                    ret.Add(wallSegmentLine)

                    angleInRads += pt.WallLine.Angle
                    If pt.OnWallLine.ToLowerInvariant = "ext" Then
                        angleInRads += System.Math.PI
                    End If

                End If
            End If
            ' Hidden so the preview shows the tank only, without a legend box.
            DummyElement.LegendVisible = False

            DummyElement.Point = pt
            DummyElement.Angle = Geometry.Angle.RToD(angleInRads)
            ' Rebuilds the dummy's geometry so the sketch reflects the new point and angle.
            DummyElement.UpdateGeometry()

            ret.AddRange(DummyElement.GetSketch(document, False, Architectural.Sketches.Sketcher2D.SketchType.Preview).Figures)
            Return ret
        End Function
#End Region

        ''' <summary>
        ''' Names the tank with the building's labeler and sets its elevation from the slab under
        ''' the point. It uses the default model, the active floor and the active flat. The addition
        ''' is wrapped as an AddToList change in an add-elements command and handed to the host,
        ''' then Reset clears the tool for the next tank.
        ''' </summary>
        Private Sub AddBufferTankElement(ByVal p As aPoint, ByVal angleInDegrees As Double)

            Dim lbl As String = New ElementLabeler(ActiveProject.Building).GetNewBufferTankName()
            Dim bTank As New BufferTank(lbl, p, angleInDegrees, GetElevation(p), DefaultBufferTankModel, MyBuilding.ActiveFloor, CType(MyBuilding.ActiveFlat, Elements.Flat), ActiveProject)
            Dim cmd As New UndoCommands.AddElementsCommand(
                         Undo.UndoableChange.AddToList(bTank, MyBuilding.Elements), $"{lbl} added")

            ' Geometry is built before the command is raised, so the tank is ready to draw when
            ' the host handles it.
            bTank.UpdateGeometry()

            RaiseEvent UndoableCommand(cmd)
            Reset()
        End Sub

        ''' <summary>
        ''' Finds the first slab on the active floor whose outer polyline includes the point, and
        ''' returns its top: elevation plus height span. For example, a slab at 0 with a 0.2 span
        ''' gives 0.2. Without such a slab the result is 0.
        ''' </summary>
        Private Function GetElevation(ByVal insertionPoint As Geometry.Point) As Double
            Dim slab = MyBuilding.Elements.OfType(Of Slab).Where(
                        Function(s) s.Floor Is MyBuilding.ActiveFloor).FirstOrDefault(Function(s) s.OuterPolyline.Includes(insertionPoint))
            If slab Is Nothing Then Return 0

            Return slab.Elevation + slab.HeightSpan.Length

        End Function

        ''' <summary>
        ''' Takes the action manager's ortho point, converted to the building's length unit. It
        ''' keeps an unsnapped copy at z = 0. CType throws if the active action is not an
        ''' ActionManager.
        ''' </summary>
        Private Function GetCurrentPoint() As aPoint
            Dim currentMan As ActionManager = CType(document.ActiveLayOut.ActiveAction, ActionManager)

            Dim currentPoint As New aPoint(currentMan.OrthoPoint, MyBuilding.LengthUnit)


            Dim MyPixSize As Double = MyBuilding.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize


            currentPoint.UnsnappedPoint = New Geometry.Point(currentPoint.X, currentPoint.Y, 0, -1, -1)

            If AutoRotate Then
                TestWallPoint(currentPoint)
            End If

            Return currentPoint
        End Function

        Private Function TestWallPoint(ByVal currentPoint As aPoint) As Boolean

            Return False
        End Function

    End Class

End Namespace
