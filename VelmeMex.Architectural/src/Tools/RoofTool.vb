' Implements the interactive roof tool. It connects the drawing control, the building model and a
' RoofToolset of ribbon controls to a set of per-roof-type handlers, and passes mouse, key and
' draw callbacks to whichever handler the toolset selection currently picks. Each handler's undo
' commands are raised again through UndoableCommand, so handler edits reach the host as commands.
' Shared helpers build move previews, snapped grip positions, property-grid setups and undoable
' change lists for existing roofs and skylights without needing a tool instance. Activate must run
' before input is handled: it clears the status, activates the current handler, checks for roof
' construction types and collects the active floor's snap points.
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Architectural.UI.ConstructionTypes
Imports VelmeMex.Applications
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.Imaging
Imports VelmeMex.Drawings
Imports VelmeMex.Math.Util
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports vdControls
Imports VelmeMex.WindowsForms
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.Architectural.Tools.Roofs
Imports VelmeMex.Architectural.Tools.Roofs.Handlers
Imports VelmeMex.Architectural.Snaps


Namespace Tools

Public Class RoofTool
    Implements ITool
    Implements IToolWithConstructionTypesGallery
    ''' <summary>
    ''' Source of the construction types, opening types, snap settings, default values and active
    ''' floor that every part of the tool reads.
    ''' </summary>
    Friend building As Building
    Dim WithEvents _toolset As RoofToolset
    Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand
    ''' <summary>
    ''' Rebuilt on every Activate. It is cleared first so repeated activations never pile up
    ''' duplicate points.
    ''' </summary>
    Dim _SnapPoints As New List(Of aPoint)
    Friend vd As VectorDraw.Professional.Control.VectorDrawBaseControl
    Dim statusLabel As System.Windows.Forms.Label

    ''' <summary>
    ''' Loaded once in the constructor from a resource whose name joins the RoofTool prefix with the
    ''' current application language. It supplies the missing-construction-type message.
    ''' </summary>
    Friend ReadOnly strings As Dictionary(Of String, String)

    Dim WithEvents _contextMenu As ContextMenuStrip
    Public ClickedPoints As New List(Of Point)

    ''' <summary>
    ''' One handler per roof kind plus one for skylights. The Handler property picks among them on
    ''' each access.
    ''' </summary>
    Dim handlers() As RoofTypeHandler

    Dim extraTools As IEditingTools
    Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset

    Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate

    ''' <summary>
    ''' The toolset is built before the context menu and handlers. The menu's Opening and Click
    ''' lambdas resolve Handler only when they run, so they always reach the handler selected at
    ''' that moment.
    ''' </summary>
    Public Sub New(ByVal vd As VectorDraw.Professional.Control.VectorDrawBaseControl, ByVal building As Building, ByVal statusLabel As System.Windows.Forms.Label, ByVal extraTools As IEditingTools)
        Me.vd = vd
        Me.building = building
        strings = (New LocalizedStrings("Architectural\RoofTool_" & Application.Current.Language)).StringsDictionary
        Me.statusLabel = statusLabel
        Me.extraTools = extraTools
        _toolset = New RoofToolset(building)
        _contextMenu = GetContextMenu()
        handlers = InitializeHandlers()
    End Sub

    ''' <summary>
    ''' Subscribes to UndoCommand on all four handlers once, whichever is active. A command from any
    ''' handler is raised again as this tool's UndoableCommand.
    ''' </summary>
    Private Function InitializeHandlers() As RoofTypeHandler()
        Dim list = New List(Of RoofTypeHandler)
        list.Add(New SingleRoofHandler(Me))
        list.Add(New DoubleRoofHandler(Me))
        list.Add(New SkeletonRoofHandler(Me))
        list.Add(New SkylightHandler(Me))

        Dim asList = list.ToList
        asList.ForEach(Sub(h As RoofTypeHandler)
                           AddHandler h.UndoCommand, Sub(command As Command) RaiseEvent UndoableCommand(command)
                       End Sub)

        Return asList.ToArray
    End Function

    ''' <summary>
    ''' Reset only clears the status label. CheckForValidConstructionTypes may deactivate the tool
    ''' right away, but the snap points below are still gathered afterwards.
    ''' </summary>
    Public Sub Activate(Optional ByVal args As Object = Nothing) Implements ITool.Activate
        Reset()
        Handler.Activate()
        CheckForValidConstructionTypes()
        _SnapPoints.Clear()
        ' Floor-plan points are added only when the plan is visible and snapping to it is enabled.
        ' The floor's own snap points are always added.
        If building.ActiveFloor.FloorPlanVisible AndAlso building.SnapSettings.SnapToFloorPlan Then _SnapPoints.AddRange(building.ActiveFloor.FloorPlan.SnapPoints)
        _SnapPoints.AddRange(building.ActiveFloor.GetSnapPoints)

    End Sub

    Public ReadOnly Property Name As String Implements ITool.Name
        Get
            Return Me.GetType.Name
        End Get
    End Property

    Public ReadOnly Property ConstructionTypesGallery As PopupGallery Implements IToolWithConstructionTypesGallery.ConstructionTypesGallery
        Get
            Return _toolset.ConstructionTypesGallery
        End Get
    End Property

    ''' <summary>
    ''' Resolved afresh on each access, so a ribbon change takes effect at once. When the skylight
    ''' button is unchecked, the chosen handler is the one whose class name contains the toolset's
    ''' RoofType. For example, "Double" matches only DoubleRoofHandler. Single throws when RoofType
    ''' matches no handler name or more than one.
    ''' </summary>
    Private ReadOnly Property Handler As RoofTypeHandler
        Get
            If Not DirectCast(_toolset.GetTool("AddRoofSkylight"), StateButton).Checked Then
                Return handlers.Single(Function(h) h.GetType.Name.Contains(_toolset.RoofType))
            Else
                Return handlers.OfType(Of SkylightHandler).Single
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only hides the context menu. The handler's state is left as it is.
    ''' </summary>
    Private Sub Finish()
        _contextMenu.Visible = False
    End Sub

    Private Sub CancelCurrent()
        _contextMenu.Visible = False
    End Sub


    Private Sub CancelAndExit()
        _contextMenu.Visible = False
        DeactivateTool()
    End Sub

    ''' <summary>
    ''' Clears the status, redraws the document and raises Deactivate with no argument so the host
    ''' can leave the tool.
    ''' </summary>
    Public Sub DeactivateTool() Implements ITool.DeactivateTool
        Reset()
        Document.Redraw(True)
        RaiseEvent Deactivate(Nothing)
    End Sub

    Public Sub Reset() Implements ITool.Reset
        statusLabel.Text = String.Empty
    End Sub


    ''' <summary>
    ''' Shows only Name and OpeningType. The floor comes from the skylight's roof when there is one,
    ''' otherwise from its slab. Each opening type is listed as "code, name, U: value" with U to
    ''' three decimals, so a U of 1.4 appears as "1.400".
    ''' </summary>
    Public Shared Sub InitializeSkylightPropertyGrid(proGrid As XPropertyGrid, skylight As Skylight)
        Dim list = New List(Of String)
        list.AddRange({"Name", "OpeningType"})
        proGrid.Initialize(list, True, True)

        proGrid.Properties("OpeningType").SetProperties(SimpleLocalization.L("Opening type", "Τύπος ανοίγματος"), "", "Cat_General", True, "", EditorTypes.Hyperlink, False).ComboBoxStyle = ComboBoxStyle.DropDownList

        Dim floor = If(skylight.Roof?.Floor, skylight.Slab.Floor)
        For Each ot As Elements.OpeningType In floor.Building.OpeningTypes
            Dim oTDesc = ot.Code & ", " & ot.Name & ", U: " & ot.U.ToString("N3")
            proGrid.Properties("OpeningType").ComboBoxItems.Add(New XComboItem(oTDesc, ot))
        Next

    End Sub

    ''' <summary>
    ''' Reads only the first selected element and casts it to Roof. A selection that does not start
    ''' with a roof makes the cast fail. NoOfFaces gets a button image and no editor;
    ''' PropertyGridButtonClicked handles that property path. SlopeDegrees is shown but cannot be
    ''' edited.
    ''' </summary>
    Public Sub InitializePropertyGrid(proGrid As XPropertyGrid, Selection As List(Of Element)) Implements ITool.InitializePropertyGrid
        Dim list = New List(Of String)
        list.AddRange({"Name", "AbsoluteBottom", "SlopeDegrees", "NoOfFaces", "ConstructionType"})
        proGrid.Initialize(list, True, True)

        proGrid.Properties("ConstructionType").SetProperties("", "", "Cat_General", True, "", EditorTypes.Hyperlink, False).ComboBoxStyle = ComboBoxStyle.DropDownList

        proGrid.Properties("NoOfFaces").EditorType = EditorTypes.None
        proGrid.Properties("NoOfFaces").ButtonImage = Utils.GetImage("Architectural\skeleton_point_16.png")

        proGrid.Properties("SlopeDegrees").AllowEdit = False

        Dim roof = CType(Selection(0), Roof)
        ' Only construction types meant for roofs become combo entries, labelled "code, name, U:
        ' value" like the skylight opening types.
        For Each ct As Elements.ConstructionType In roof.Floor.Building.ConstructionTypes
            If ct.ElementType = Elements.ConstructionType.ElementTypes.Roofs Then
                Dim ctDescr = ct.Code & ", " & ct.Name & ", U: " & ct.U.ToString("N3")
                proGrid.Properties("ConstructionType").ComboBoxItems.Add(New XComboItem(ctDescr, ct))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stops at the first roof construction type. If the building has none, the tool shows the
    ''' localized warning and deactivates, because a roof cannot be given a construction type.
    ''' </summary>
    Private Sub CheckForValidConstructionTypes()
        Dim validCtPresent As Boolean = False

        For Each ct As Elements.ConstructionType In building.ConstructionTypes
            If ct.ElementType = Elements.ConstructionType.ElementTypes.Roofs Then
                validCtPresent = True
                Exit For
            End If
        Next

        If Not validCtPresent Then
            MsgBox(strings("Msg_NoRoofConstructionTypesDefined"), MsgBoxStyle.Exclamation)
            DeactivateTool()
        End If
    End Sub

    ''' <summary>
    ''' Creates preview figures for moving roof item
    ''' </summary>
    Public Shared Function GetMoveSkylightPreview(vd As vdFramedControl, mouseDownPoint As aPoint, toPoint As aPoint, skylight As Skylight) As List(Of vdFigure)
        ' The skylight outline is shifted by the vector from mouseDownPoint to toPoint. The move
        ' counts as valid only if every shifted vertex lies inside the face polygon. Valid
        ' previews are gray at the thinnest weight; invalid ones are red and heavier.
        Dim displaced = skylight.ExteriorPolyline.GetDisplaced(mouseDownPoint, toPoint)
        Dim roof As Geometry.Polyline = skylight.Face.ToPolyline
        Dim valid = displaced.Vertexes.All(Function(v) roof.Includes(v))

        Dim previewColor As Color = If(valid, Color.Gray, Color.Red)
        Dim weight As VdConstLineWeight = If(valid, VdConstLineWeight.kLnWt000, VdConstLineWeight.kLnWt100)
        Dim list = New List(Of vdFigure)
        list.Add(displaced.ToVdPolyline(vd.BaseControl.ActiveDocument, previewColor, weight))
        Return list
    End Function

    ''' <summary>
    ''' Branches on the grabbed point's type. An input-polyline vertex gives the polyline with that
    ''' vertex moved. A skeleton point gives every skeleton line with the point replaced, plus
    ''' toPoint's AdditionalFigures, such as the snap figures set by GetSnappedMovingGripPoint. Any
    ''' other point gives a copy of the unchanged input polyline.
    ''' </summary>
    Public Shared Function GetMovePointPreview(vd As vdFramedControl, mouseDownPoint As aPoint, toPoint As aPoint, roof As Roof) As List(Of vdFigure)
        If mouseDownPoint.Type = aPoint.PointType.RoofInputPolylinePoint Then
            Return New vdFigure() {roof.InputPolyline.GetWithReplacedVertex(mouseDownPoint, toPoint).ToVdPolyline(vd.BaseControl.ActiveDocument)}.ToList
        ElseIf mouseDownPoint.Type = aPoint.PointType.RoofSkeletonPoint Then
            Return roof.GetSkeletonLines.
                    Select(Function(l As Line) l.GetWithReplacedPoint(mouseDownPoint, toPoint)).
                    Select(Function(l As Line) l.ToVdline(vd.BaseControl.ActiveDocument)).
                Cast(Of vdFigure).
                Concat(toPoint.AdditionalFigures).ToList
        Else
            Return New vdFigure() {roof.InputPolyline.Copy.ToVdPolyline(vd.BaseControl.ActiveDocument)}.ToList
        End If
    End Function

    ''' <summary>
    ''' Delegates to the handler base class so the tool and the handlers produce the same changes.
    ''' </summary>
    Public Shared Function GetMovePointChanges(fromPoint As aPoint, toPoint As aPoint, roof As Roof) As List(Of UndoableChange)
        Return RoofTypeHandler.GetMovePointChanges(fromPoint, toPoint, roof)
    End Function

    ''' <summary>
    ''' Reads the control's new value from the toolset and turns it into property changes through
    ''' GetPropertyChanges.
    ''' </summary>
    Public Shared Function GetChanges(Toolset As Toolset, toolkey As String, e As ToolStateChangedEventArgs, Roof As Roof) As List(Of UndoableChange)
        Dim changes = New List(Of UndoableChange)
        Dim NewValue = Toolset.GetToolValue(toolkey, e)

        changes.AddRange(GetPropertyChanges(Roof, toolkey, NewValue))
        Return changes
    End Function

    ''' <summary>
    ''' The key is matched case-insensitively, and only "roofconstructiontypes" yields a change.
    ''' Every other key returns an empty list. The change stores the new value followed by the
    ''' roof's current one.
    ''' </summary>
    Public Shared Function GetPropertyChanges(roof As Roof, propertyName As String, NewValue As Object) As List(Of UndoableChange)
        Dim changes = New List(Of UndoableChange)()

        Select Case propertyName.ToLowerInvariant
            Case "roofconstructiontypes"
                changes.Add(New UndoableChange(roof, "ConstructionType", NewValue, roof.ConstructionType))
            Case Else


        End Select

        Return changes
    End Function

    ''' <summary>
    ''' Clicks during a view action such as pan or zoom are ignored. A right click opens the context
    ''' menu; any other button hands the current ortho point to the active handler.
    ''' </summary>
    Public Sub MouseUp(e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
        If ViewAction Then Exit Sub
        If e.Button = MouseButtons.Right Then
            _contextMenu.Visible = True
        Else
            Dim p As Point = GetCurrentPoint()
            Handler.MouseUp(p)
        End If
    End Sub

    Private ReadOnly Property ViewAction As Boolean
        Get
            Return Util.IsInViewAction(vd.ActiveDocument)
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty list, so the tool declares no commands of its own.
    ''' </summary>
    Public ReadOnly Property CommandSet() As List(Of String) Implements ITool.CommandSet
        Get
            Return New List(Of String)
        End Get
    End Property

    Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
        Get
            Return GetType(Roof)
        End Get
    End Property

    Public ReadOnly Property Document As VectorDraw.Professional.vdObjects.vdDocument
        Get
            Return vd.ActiveDocument
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when tests simulate a view action or when the active action is not an
    ''' ActionManager. Callers such as MouseUp and ActionDraw pass that Nothing on to the handler.
    ''' </summary>
    Public Function GetCurrentPoint() As Point
        If Tests.Util.MustSimulateViewAction Then Return Nothing
        If Not TypeOf Document.ActiveLayOut.ActiveAction Is ActionManager Then Return Nothing
        Return New Point(CType(Document.ActiveLayOut.ActiveAction, ActionManager).OrthoPoint, 1, -1)
    End Function

    ''' <summary>
    ''' After undo or redo only the status is cleared. "editroofcontypes" opens the picker preset to
    ''' the building's default roof construction type. A confirmed choice is stored on the defaults
    ''' directly, and the first ribbon tab is redrawn to show it.
    ''' </summary>
    Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
        Select Case cmd.ToLowerInvariant
            Case "afterundo", "afterredo"
                Reset()
            Case "editroofcontypes"
                Dim cmd2 As Undo.Command = Nothing
                Dim con = SelectConstructionType(building, building.DefaultValues.RoofConstructionType, New Units, Application.Current.Language)
                If con IsNot Nothing Then
                    building.DefaultValues.RoofConstructionType = con
                    If cmd2 IsNot Nothing Then RaiseEvent UndoableCommand(cmd2)
                    RaiseEvent UpdateVisualisedToolset(_toolset.Ribbon.Tabs(0), True)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Relays the toolset's own refresh requests to the host under this tool's event.
    ''' </summary>
    Private Sub UpdateVisualizedRoofToolset(t As Object, deleteExisting As Boolean) Handles _toolset.UpdateVisualisedToolset
        RaiseEvent UpdateVisualisedToolset(t, deleteExisting)
    End Sub

    ''' <summary>
    ''' The toolset is updated first so that RoofType and the skylight button already hold their new
    ''' state when Handler resolves below.
    ''' </summary>
    Public Sub UpdateMyToolset(ByVal toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
        _toolset.Update(toolkey, e)

        ' Any roof-type key or the skylight toggle enables RoofState only for skeleton roofs and
        ' restarts the newly selected handler. The same-slope button stays visible only for the
        ' double-roof key, so toggling the skylight hides it.
        If toolkey.Contains("RoofType") OrElse toolkey = "AddRoofSkylight" Then
            Dim roofstateTool = _toolset.GetTool("RoofState")
            roofstateTool.Enabled = _toolset.RoofType = "Skeleton"
            RaiseEvent UpdateVisualisedToolset(roofstateTool, False)
            Reset()
            Handler.Activate()
            SetSameSlopeButtonVisible(toolkey = "RoofTypeDouble")
        End If
        ' When same-slope is checked, the second slope control is hidden and the icon is swapped.
        ' The event args must be StateButtonChangedEventArgs, or the casts throw.
        If toolkey = "RoofSameSlope" Then
            Dim slope2Tool = _toolset.GetTool("RoofSlope2")
            slope2Tool.Visible = Not DirectCast(e, StateButtonChangedEventArgs).Checked
            RaiseEvent UpdateVisualisedToolset(slope2Tool, False)
            Dim sameSlopeTool = _toolset.GetTool("RoofSameSlope")
            Dim iPath = If(DirectCast(e, StateButtonChangedEventArgs).Checked, "architectural\roof-open-16.png", "architectural\roof_double_different_slope_16.png")
            sameSlopeTool.IconSmall = Utils.GetImage(iPath)
            RaiseEvent UpdateVisualisedToolset(sameSlopeTool, False)
        End If
    End Sub

    Private Sub SetSameSlopeButtonVisible(ByVal visible As Boolean)
        Dim sameSlopeTool = _toolset.GetTool("RoofSameSlope")
        sameSlopeTool.Visible = visible
        RaiseEvent UpdateVisualisedToolset(sameSlopeTool, False)
    End Sub

    ''' <summary>
    ''' Any added, modified or removed construction type rebuilds the whole gallery; the argument
    ''' itself is not used.
    ''' </summary>
    Public Sub CTypeAdded(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeAdded
        _toolset.ReloadConstructionTypesGallery()
    End Sub

    Public Sub CTypeModified(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeModified
        _toolset.ReloadConstructionTypesGallery()
    End Sub

    Public Sub CTypeRemoved(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeRemoved
        _toolset.ReloadConstructionTypesGallery()
    End Sub

    ''' <summary>
    ''' Returns Nothing unless the dialog ends with OK. The form is disposed on both paths before
    ''' returning.
    ''' </summary>
    Public Shared Function SelectConstructionType(building As Building, selected As Elements.ConstructionType, units As Units, language As String) As Elements.ConstructionType
        Dim con As Elements.ConstructionType = Nothing
        Dim form As New frmBrowseConTypes(building.ConstructionTypes, selected, building.ConstructionTypesUsages, units, language)
        If form.ShowDialog = Windows.Forms.DialogResult.OK Then
            con = form.ConstructionType
        End If
        form.Dispose()
        Return con
    End Function

    ''' <summary>
    ''' Displays dialog for selecting construction type
    ''' </summary>
    ''' <param name="roof">The roof to change its construction type</param>
    ''' <returns>An undoable command if construction type changed, otherwise null</returns>
    Public Shared Function ChangeConType(roof As Roof, building As Building, units As Units, language As String) As Command
        ' Records the roof's current construction type as the old value, so undoing the
        ' ModifyElementsCommand restores it.
        Dim cmd As Command = Nothing
        Dim con As Elements.ConstructionType = SelectConstructionType(building, roof.ConstructionType, units, language)

        If con IsNot Nothing Then
            Dim changes = New List(Of UndoableChange)
            changes.Add(New UndoableChange(roof, "ConstructionType", con, roof.ConstructionType))
            cmd = New ModifyElementsCommand(changes)
        End If

        Return cmd
    End Function

    ''' <summary>
    ''' Only skeleton grips are snapped; any other grip returns newLocation untouched. Candidates
    ''' are added in this order: the offset polyline's vertexes, then, when the grip lies on a ridge
    ''' line, that ridge's crossings with the offset segments and the extended ridge, then the
    ''' offset segments. The IfNoPointSnaps option makes Go return the unsnapped point when nothing
    ''' snaps.
    ''' </summary>
    Friend Shared Function GetSnappedMovingGripPoint(gripPoint As aPoint, newLocation As aPoint, document As vdDocument, building As Building) As aPoint
        If Not gripPoint.Type = aPoint.PointType.RoofSkeletonPoint Then Return newLocation
        Dim R As Roof = gripPoint.TopMostElement

        Dim snapper As Snaps.PointSnapper = New Snaps.PointSnapper(building, document, Snaps.PointSnapper.Options.IfNoPointSnaps_ReturnUnsnappedPoint).
            TrySnapTo(R.OffsetPolyline.Vertexes)

        Dim ridgeLine As Line = R.GetRidgeLines.FirstOrDefault(Function(l As Line) l.PointOnLine(gripPoint))

        If ridgeLine IsNot Nothing Then
            Dim intPoints As IEnumerable(Of Point) = R.OffsetPolyline.LineSegments.Select(Function(pl As Line) ridgeLine.GetIntersection(pl, True))
            ' Segments that the ridge line does not cross give Nothing and are dropped, so only
            ' real crossings become snap targets.
            Dim iPs As List(Of Point) = intPoints.Where(Function(intp As Point) intp IsNot Nothing).ToList
            snapper.TrySnapTo(iPs).TrySnapTo({ridgeLine.GetExtended(10)})
        End If

        snapper.TrySnapTo(R.OffsetPolyline.LineSegments)
        Dim snapped As Point = snapper.Go()

        ' Copies the snap figures onto the returned point so GetMovePointPreview can draw them
        ' with the moved skeleton lines.
        If TypeOf snapped Is Snaps.SnappedPoint Then
            Dim p As New aPoint(snapped)
            p.AdditionalFigures = DirectCast(snapped, Snaps.SnappedPoint).SnapFigures
            Return p
        Else
            Return New aPoint(snapped)
        End If
    End Function

    ''' <summary>
    ''' Only NoOfFaces opens a dialog; any other path returns no changes. Any dialog result except
    ''' Cancel is taken as acceptance. The result is a Faces change with the edited faces and a Name
    ''' change with the roof's current name. Using disposes the form on every return path.
    ''' </summary>
    Function PropertyGridButtonClicked(propertyPath As String, roof As Roof) As List(Of UndoableChange)
        If propertyPath = "NoOfFaces" Then
            Using editFacesForm As New frmEditRoofFaces(roof, building)
                Dim res = editFacesForm.ShowDialog()
                If res = Windows.Forms.DialogResult.Cancel Then Return New List(Of UndoableChange)

                Dim changes As List(Of UndoableChange) = (From ch As UndoableChange In {
                    New UndoableChange(roof, "Faces", editFacesForm.ModifiedFaces),
                  New UndoableChange(roof, "Name", roof.Name)
                }).ToList
                Return changes
            End Using
        Else
            Return New List(Of UndoableChange)
        End If
    End Function

    ''' <summary>
    ''' Sets the cursor on every draw call, then asks the current handler for a result at the
    ''' current point. The result is bound to the action and its tooltip set on the document.
    ''' </summary>
    Public Function ActionDraw(ByVal sender As Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
        vd.SetCursor(CursorType.SnapDisableCrosshair)
        Dim p As Point = GetCurrentPoint()
        Return Handler.GetActionDrawResult(p).DrawnOn(action).SetTooltipTo(Document)
    End Function

    Public Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
    End Sub

    Public Sub MouseLeave(ByVal e As System.EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

    End Sub

    ''' <summary>
    ''' Key combinations with Alt, Ctrl or Shift are ignored. Escape first cancels a handler's
    ''' operation in progress; a second Escape on an idle handler exits the tool.
    ''' </summary>
    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal keyCode As System.Windows.Forms.Keys) Implements ITool.ProcessKeyStroke
        If lAlt OrElse lCtrl OrElse lShift Then Exit Sub

        Select Case keyCode
            Case Keys.Escape
                If Not Handler.Idle Then Handler.Reset() Else DeactivateTool()
        End Select
    End Sub

    Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures

    End Sub

    Public Sub PrefilterCommand(cmd As Command) Implements ITool.PrefilterCommand

    End Sub

    Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument

    End Sub

    Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
        Get
            Return _contextMenu
        End Get
    End Property

    Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
        Get
            Return _toolset
        End Get
    End Property

    ''' <summary>
    ''' These Friend pass-through properties let the handlers, which receive this tool, read the
    ''' current toolset settings.
    ''' </summary>
    Friend ReadOnly Property Offset As Double
        Get
            Return _toolset.Offset
        End Get
    End Property

    Friend ReadOnly Property Color As System.Drawing.Color
        Get
            Return _toolset.Color
        End Get
    End Property

    ''' <summary>
    ''' Taken from the selected construction type, so the toolset must have one selected when this
    ''' is read.
    ''' </summary>
    Friend ReadOnly Property Thickness As Double
        Get
            Return _toolset.ConstructionType.Thickness
        End Get
    End Property

    Friend ReadOnly Property ConstructionType As Elements.ConstructionType
        Get
            Return _toolset.ConstructionType
        End Get
    End Property

    Friend ReadOnly Property Slope1Degrees As Double
        Get
            Return _toolset.Slope1Degrees
        End Get
    End Property

    Friend ReadOnly Property Slope2Degrees As Double
        Get
            Return _toolset.Slope2Degrees
        End Get
    End Property

    Friend ReadOnly Property RoofType As String
        Get
            Return _toolset.RoofType
        End Get
    End Property

    Friend ReadOnly Property RoofState As String
        Get
            Return _toolset.RoofState
        End Get
    End Property

    ''' <summary>
    ''' Both items share one icon. Cancel is shown only while the handler is busy, and this is
    ''' checked each time the menu opens. Cancel resets the handler. Cancel and exit resets it and
    ''' then deactivates the tool.
    ''' </summary>
    Private Function GetContextMenu() As ContextMenuStrip
        Dim cm = New ContextMenuStrip
        Dim cancel = cm.Items.Add(SimpleLocalization.L("Cancel", "Ακύρωση"), Utils.GetImage("Cursors\black_arrow_16.png"))
        Dim cancelAndExit = cm.Items.Add(SimpleLocalization.L("Cancel and exit", "Ακύρωση και έξοδος"), Utils.GetImage("Cursors\black_arrow_16.png"))
        AddHandler cm.Opening, Sub(a As Object, b As System.ComponentModel.CancelEventArgs)
                                   cancel.Available = Not Handler.Idle
                               End Sub
        AddHandler cancel.Click, Sub(a As Object, b As System.EventArgs) Handler.Reset()
        AddHandler cancelAndExit.Click, Sub(a As Object, b As System.EventArgs)
                                            Handler.Reset()
                                            DeactivateTool()
                                        End Sub
        Return cm
    End Function

    ''' <summary>
    ''' The toolset builds the toolset for a selected existing roof, separate from the drawing
    ''' toolset.
    ''' </summary>
    Public Function GetSelectedElementToolset(roof As Roof) As Toolset
        Return _toolset.GetSelectedElementToolset(roof)
    End Function


    ''' <summary>
    ''' Reads the button's checked state on every access. The control must be a StateButton for the
    ''' assignment to succeed.
    ''' </summary>
    Friend ReadOnly Property AutoDetectPerimeter As Boolean
        Get
            Dim b As StateButton = _toolset.GetTool("AutoDetectPerimeter")
            Return b.Checked
        End Get
    End Property

End Class

End Namespace
