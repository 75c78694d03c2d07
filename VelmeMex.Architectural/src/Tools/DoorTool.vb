' Provides an interactive drawing tool that places doors in the walls of a building, plus shared
' helpers that preview, move and retype existing doors. Placement is a small state machine driven
' by `_Action`. `ActionDraw` draws live previews while the mouse moves. `MouseUp` commits each
' click: the first click fixes the door span on the nearest wall, and a second click picks the
' swing side, except for sliding doors, which are added at once. The finished door is wrapped in
' an `AddElementsCommand` and handed out through the `UndoableCommand` event, after which the tool
' resets for the next door. The shared functions rebuild the same geometry for an existing door
' and return undoable changes instead of editing it directly.
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization
#Region " Usings "

Imports VelmeMex.Undo
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Architectural.UndoCommands
Imports vdControls
Imports System.Drawing
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Shared
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports Infragistics.Win.UltraWinEditors
Imports VelmeMex.TSystem
Imports VectorDraw.Render
Imports VelmeMex.Geometry.Line
Imports VelmeMex.Imaging
Imports System.Windows.Forms
Imports VelmeMex.Drawings
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Math
Imports VelmeMex.StringFunctions
Imports VelmeMex.Debugging
Imports VelmeMex.FileSystem

#End Region

Namespace Tools


    Public Class DoorTool
        Implements ITool, IToolWithOpeningTypesGallery
        ''' <summary>
        ''' Placement phases. `FirstPoint` waits for the click that fixes the door span on a wall;
        ''' `ThirdPoint` waits for the click that chooses which way the leaf opens.
        ''' </summary>
        Public Enum CurrentAction
            FirstPoint = 1
            ThirdPoint = 3
        End Enum

#Region " Protected Fields "


        ''' <summary>
        ''' Culture suffix used for the localized strings file and passed on to the opening-type
        ''' dialogs.
        ''' </summary>
        Private _language As String
        Private _units As Units
        ''' <summary>
        ''' Door span ends on the wall's left line, set by `DetermineDoorPoints` so that
        ''' `_FromPoint` is the end nearer the wall's start point.
        ''' </summary>
        Protected _FromPoint As Geometry.Point
        Protected _ToPoint As Geometry.Point
        ''' <summary>
        ''' Point clicked in the second phase; `Door.GetDoorType` compares it with
        ''' `_PossibleDoorPoints` to choose the swing. For sliding doors it is the first click
        ''' itself.
        ''' </summary>
        Protected _DoorOpenPoint As Geometry.Point

        ''' <summary>
        ''' Projection of the first click onto the wall's left line, i.e. the door's midpoint.
        ''' </summary>
        Private _FirstPoint As Geometry.Point
        Private _StatusLabel As System.Windows.Forms.Label

        ''' <summary>
        ''' VectorDraw document used for redraws and preview figures; `SetDocument` can replace it
        ''' after construction.
        ''' </summary>
        Private document As VectorDraw.Professional.vdObjects.vdDocument
        Private _vd As vdFramedControl
        Private _MouseCursor As VelmeMex.Drawings.CursorType = VelmeMex.Drawings.CursorType.DrawingArea
        Protected _Building As Building
        ''' <summary>
        ''' Wall under the cursor. It is re-evaluated on every mouse move during the first phase,
        ''' and then kept fixed for the second.
        ''' </summary>
        Protected _CurWall As Wall
        ''' <summary>
        ''' Candidate swing markers returned by `Door.GetPossibleOpenPoints` after the first click;
        ''' each carries a point type that maps to one `DoorTypes` value.
        ''' </summary>
        Protected _PossibleDoorPoints As List(Of aPoint)
        Private _ChangeByCode As Boolean = False
        ''' <summary>
        ''' Current placement phase; `Reset` always returns it to `FirstPoint`.
        ''' </summary>
        Private _Action As CurrentAction = CurrentAction.FirstPoint
        Private _ToolProperties As ToolProperties

        Private _ContextMenu As ContextMenuStrip
        Private _CMArrow As ToolStripMenuItem
        Private _CMCancel As ToolStripMenuItem

        ''' <summary>
        ''' Set when a right click opens the context menu, so the next mouse-up (the one that
        ''' dismisses or uses the menu) is swallowed instead of being treated as a placement click.
        ''' </summary>
        Private _ContextMenuIsVisible As Boolean
#End Region ' Private Fields

#Region " Private Properties "

        ''' <summary>
        ''' Shared across all instances: each constructor call reloads it for its own language,
        ''' replacing the strings every `DoorTool` instance uses.
        ''' </summary>
        Private Shared _Strings As LocalizedStrings

#End Region ' Private Properties


#Region " ITool Implementation "

        Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand
        Private Event UpdateToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset
        Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate
        Public Overridable ReadOnly Property Name() As String Implements ITool.Name
            Get
                Return "DoorTool"
            End Get
        End Property
        ''' <summary>
        ''' Returns Nothing; this tool opens its own `_ContextMenu` from `MouseUp` instead of
        ''' exposing one through the interface.
        ''' </summary>
        Public ReadOnly Property ContextMenu() As System.Windows.Forms.ContextMenuStrip Implements ITool.ContextMenu
            Get
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' True while `Util.IsInViewAction` reports the document as being in a view action; drawing
        ''' and clicks are then ignored.
        ''' </summary>
        Private ReadOnly Property ViewAction() As Boolean
            Get
                Return VelmeMex.Architectural.Tools.Util.IsInViewAction(Me.document)
            End Get
        End Property
        ''' <summary>
        ''' Height and elevation are read from and written to the building's default values, so a
        ''' value set through the toolset carries over to the next door and to later tool instances
        ''' on the same building.
        ''' </summary>
        Protected Property DoorHeight() As Decimal
            Get
                Return _Building.DefaultValues.DoorHeight
            End Get
            Set(ByVal value As Decimal)
                _Building.DefaultValues.DoorHeight = value
            End Set
        End Property
        Protected Property DoorElevation() As Decimal
            Get
                Return _Building.DefaultValues.DoorElevation
            End Get
            Set(ByVal value As Decimal)
                _Building.DefaultValues.DoorElevation = value
            End Set
        End Property
        ''' <summary>
        ''' Door opening type used for new doors, kept in the building defaults. It is overridable
        ''' so a derived tool can store its selection elsewhere.
        ''' </summary>
        Protected Overridable Property DoorOpeningType() As OpeningType
            Get
                Return _Building.DefaultValues.DoorOpeningType
            End Get
            Set(ByVal value As OpeningType)
                _Building.DefaultValues.DoorOpeningType = value
            End Set
        End Property
        Private ReadOnly Property DoorEditorCaption() As String
            Get
                Return _Strings.LocalizedString("AddNewDoor")
            End Get
        End Property
        ''' <summary>
        ''' Builds the ribbon shown while placing doors. It has a gallery of door opening types that
        ''' pass `OpeningTypeFilter`, a button that opens the opening-type dialog, a tag toggle and
        ''' a tag text height field. Tool keys used here ("DoorOpeningTypes", "DoorShowTag",
        ''' "DoorTagTextHeight", "EditDoorTypes") are the keys matched in `UpdateMyToolset` and
        ''' `Action`.
        ''' </summary>
        Private Sub InitializeToolset()
            _Toolset = New VelmeMex.WindowsForms.Toolsets.Toolset("DoorEditor")

            Dim _Tab As New Global.VelmeMex.WindowsForms.Toolsets.RibbonTab("TabModel", "Model")
            _Toolset.Ribbon.Tabs.Add(_Tab)

            Dim OpeningTypeGrp As New VelmeMex.WindowsForms.Toolsets.RibbonGroup("GroupDoor", _Strings.LocalizedString("AddNewDoor"))
            _Tab.Groups.Add(OpeningTypeGrp)

            Dim OpenTypeSubmenu As New VelmeMex.WindowsForms.Toolsets.PopupGallery("DoorOpeningTypes", _Strings.LocalizedString("OpeningTypes"))
            OpeningTypeGrp.AddTool(OpenTypeSubmenu)

            ' Only types that pass the filter and are of the Door subtype appear; any other
            ' opening type is skipped.
            For Each ot As OpeningType In _Building.OpeningTypes.Where(Function(o) OpeningTypeFilter.Invoke(o)).ToList
                If ot.Type = OpeningType.SubType.Door Then
                    ' The third entry becomes the second line of the item text. It shows the U
                    ' value with three decimals, or in simple mode the initial width x height with
                    ' the length unit, e.g. "0.90 x 2.10 m".
                    Dim txt() As String = {ot.Code, ot.Name, "U: " & ot.U.ToString("N3")}
                    If _ToolProperties.SimpleConstructionAndOpeningTypes Then txt = {ot.Code, ot.Name, (ot.InitialWidth.ToString("N2")) & " x " & (ot.InitialHeight.ToString("N2")) & " " & Units.GetUnitDescription(_units.Unit_Length)}
                    Dim ThumbNail As Image = Architectural.Sketches.ConstructionTypeSketcher.GetOpeningTypeThumbnail(ot)
                    ' Items are keyed by the type's guid and carry the `OpeningType` in `Tag`, so
                    ' choosing an item yields the type object itself as the tool value.
                    Dim gi As New PopupGallery.GalleryItem(ot.guid.ToString, "", "", ThumbNail, ot.Code, ot.Name & vbCrLf & txt(2))
                    gi.Tag = ot
                    OpenTypeSubmenu.Items.Add(gi)
                End If
            Next

            ' Preselects the building's current default door type in the gallery.
            OpenTypeSubmenu.Value = _Building.DefaultValues.DoorOpeningType

            Dim title As String = _Strings.LocalizedString("EditOpeningTypes")
            Dim tooltip As String = _Strings.LocalizedString("EditOpeningTypes_Tooltip")
            ' Simple mode lets the user edit types, while the full mode only lets them pick one,
            ' so the button caption and tooltip are switched to match the dialog `SelectDoorType`
            ' opens.
            If Not _ToolProperties.SimpleConstructionAndOpeningTypes Then
                title = _Strings.LocalizedString("SelectOpeningTypes")
                tooltip = _Strings.LocalizedString("SelectOpeningTypes_Tooltip")
            End If
            Dim EditOpeningTypes As New VelmeMex.WindowsForms.Toolsets.Button("EditDoorTypes", title, tooltip,
                                            "architectural\edit_door_32.png",
                                            "architectural\edit_door_32.png",
                                            VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.ExtraLarge, "", True, True)
            OpeningTypeGrp.AddTool(EditOpeningTypes)

            ' Tag
            Dim TagVisible As New VelmeMex.WindowsForms.Toolsets.StateButton("DoorShowTag", SimpleLocalization.L("With tag", "Με ετικέτα"),
                                                                               SimpleLocalization.L("Insert opening tag", "Εισαγωγή ετικέτας ανοίγματος"), "", "", VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Small, "", Nothing, _Building.ToolSettings.AddOpeningTag)
            OpeningTypeGrp.AddTool(TagVisible)

            ' Starts from the building's stored tag text height; changes come back through
            ' `UpdateMyToolset` under the "DoorTagTextHeight" key.
            Dim dtth As New VelmeMex.WindowsForms.Toolsets.NumericUpDown("DoorTagTextHeight", SimpleLocalization.L("Label text height", "Ύψος κειμένου ετικέτας"), _Building.ToolSettings.OpeningsTagTextHeight, 0.005D, 100D, 0.01D, 50, System.Windows.Forms.HorizontalAlignment.Right, 3, "DoorTagTextHeight")
            OpeningTypeGrp.AddTool(dtth)
        End Sub

        ''' <summary>
        ''' Decides which opening types are offered in the gallery. By default only types with blank
        ''' `DomainProperties` are shown; derived tools can override this to show another set.
        ''' </summary>
        Protected Overridable ReadOnly Property OpeningTypeFilter() As Predicate(Of OpeningType)
            Get
                Return Function(o As OpeningType) String.IsNullOrWhiteSpace(o.DomainProperties)
            End Get
        End Property

        Private _Toolset As VelmeMex.WindowsForms.Toolsets.Toolset
        Public ReadOnly Property Toolset() As VelmeMex.WindowsForms.Toolsets.Toolset Implements ITool.Toolset
            Get
                Return _Toolset
            End Get
        End Property
        ''' <summary>
        ''' Builds a separate ribbon for editing an existing door. The group is titled with the
        ''' door's name and shows that door's opening type. It takes the gallery from this tool's
        ''' own toolset rather than building a new one, so `InitializeToolset` must have run first.
        ''' </summary>
        Public Function SelectedDoorToolset(ByVal Door As Architectural.Elements.Door) As VelmeMex.WindowsForms.Toolsets.Toolset

            Dim _Toolset As New VelmeMex.WindowsForms.Toolsets.Toolset("DoorEditor")

            Dim _Tab As New Global.VelmeMex.WindowsForms.Toolsets.RibbonTab("TabModel", "Model")
            _Toolset.Ribbon.Tabs.Add(_Tab)

            Dim OpeningTypeGrp As New VelmeMex.WindowsForms.Toolsets.RibbonGroup("GroupEditDoor", Door.Name)
            _Tab.Groups.Add(OpeningTypeGrp)

            Dim OpenTypeSubmenu As VelmeMex.WindowsForms.Toolsets.PopupGallery = DirectCast(Me._Toolset.GetTool("DoorOpeningTypes"), VelmeMex.WindowsForms.Toolsets.PopupGallery)
            OpeningTypeGrp.Tools.Add(OpenTypeSubmenu)

            OpenTypeSubmenu.Value = Door.OpeningType


            Dim EditOpeningTypes As New VelmeMex.WindowsForms.Toolsets.Button("EditDoorTypes", _Strings.LocalizedString("EditOpeningTypes"), _Strings.LocalizedString("EditOpeningTypes_Tooltip"),
                                            "architectural\edit_door_32.png",
                                            "architectural\edit_door_32.png",
                                            VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.ExtraLarge, "", True, True)
            OpeningTypeGrp.AddTool(EditOpeningTypes)

            ' Returns the local toolset, not the `_Toolset` field that this function's local
            ' variable hides.
            Return _Toolset
        End Function
        Private Sub SetCursor(ByVal Cursor As CursorType)
            DocumentExtensions.SetCursor(_vd, Cursor)
        End Sub
        ''' <summary>
        ''' Stores the context and loads the localized strings before building the toolset and
        ''' context menu, because both read `_Strings` and `_Building`.
        ''' </summary>
        Public Sub New(ByVal vd As vdFramedControl, ByVal building As Architectural.Elements.Building, ByVal StatusLabel As System.Windows.Forms.Label, ByVal units As Units, ByVal language As String,
                       ByVal ToolProperties As ToolProperties)
            _ToolProperties = ToolProperties
            _units = units
            _language = language
            _Strings = New LocalizedStrings("Architectural\DoorTool_" & language)
            _Building = building
            _vd = vd
            ' Takes the document that is active at construction time; `SetDocument` updates it
            ' later.
            Me.document = vd.BaseControl.ActiveDocument
            _StatusLabel = StatusLabel
            InitializeToolset()
            InitializeContextMenu()
        End Sub

        ''' <summary>
        ''' Switches to the drawing cursor, then checks that at least one door type exists; if none
        ''' does, the tool deactivates itself right away.
        ''' </summary>
        Public Sub Activate(Optional ByVal ToolActivationArgs As Object = Nothing) Implements ITool.Activate
            SetCursor(VelmeMex.Drawings.CursorType.DrawEdit)
            CheckForValidOpeningTypes()
        End Sub
        ''' <summary>
        ''' Scans every opening type in the building (not only those passing `OpeningTypeFilter`)
        ''' and stops at the first Door subtype. When there is none it warns the user and raises
        ''' `Deactivate`.
        ''' </summary>
        Private Sub CheckForValidOpeningTypes()
            Dim blnSomeDoorTypesDefined As Boolean = False
            For Each ot As OpeningType In _Building.OpeningTypes
                If ot.Type = OpeningType.SubType.Door Then
                    blnSomeDoorTypesDefined = True
                    Exit For
                End If
            Next
            If Not blnSomeDoorTypesDefined Then
                MsgBox(_Strings.LocalizedString("Msg_NoDoorTypesDefined"), MsgBoxStyle.Exclamation)
                DeactivateTool()
            End If
        End Sub
        ''' <summary>
        ''' Drops all placement state so the next click starts a new door. The candidate list is
        ''' cleared in place, as it may not exist yet before the first click.
        ''' </summary>
        Public Sub Reset() Implements ITool.Reset
            _Action = CurrentAction.FirstPoint
            _FirstPoint = Nothing
            _FromPoint = Nothing
            _ToPoint = Nothing
            _DoorOpenPoint = Nothing
            _CurWall = Nothing

            If _PossibleDoorPoints IsNot Nothing Then
                _PossibleDoorPoints.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Clears placement state and redraws so that leftover preview figures disappear, then asks
        ''' the host to deactivate this tool.
        ''' </summary>
        Public Sub DeactivateTool() Implements ITool.DeactivateTool
            Reset()
            RedrawDocument()

            RaiseEvent Deactivate(Nothing)
        End Sub
        Private Sub ArrowClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
            DeactivateTool()
        End Sub

        ''' <summary>
        ''' Context menu for right clicks: Cancel only discards the door in progress, while Finish
        ''' leaves the tool entirely.
        ''' </summary>
        Private Sub InitializeContextMenu()
            _ContextMenu = New ContextMenuStrip

            ' Cancel
            Me._CMCancel = New System.Windows.Forms.ToolStripMenuItem(_Strings.LocalizedString("Cancel"))
            _ContextMenu.Items.Add(_CMCancel)

            Me._CMArrow = New System.Windows.Forms.ToolStripMenuItem(_Strings.LocalizedString("Finish"), Utils.GetImage("Cursors\black_arrow_16.png"))
            _ContextMenu.Items.Add(_CMArrow)

            AddHandler _CMCancel.Click, AddressOf Cancel_Click
            AddHandler _CMArrow.Click, AddressOf ArrowClick
        End Sub
        Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Me.Reset()
        End Sub

        ''' <summary>
        ''' Opens the opening-type browser and returns the chosen type, or Nothing if the dialog is
        ''' not confirmed. In simple mode the form may add or remove types and its undo command is
        ''' passed back through `cmd`. Otherwise adding and removing are turned off and `cmd` is
        ''' left untouched.
        ''' </summary>
        Public Shared Function SelectDoorType(ByVal Building As Building, ByVal SelectedOType As OpeningType, ByVal Units As Units, ByVal Language As String, ByVal lSimpleOpeningTypes As Boolean, ByRef cmd As VelmeMex.Undo.Command) As OpeningType
            Dim newOt As OpeningType = Nothing

            If lSimpleOpeningTypes Then
                Dim frm As New UI.ConstructionTypes.frmBrowseSimpleOpenTypes(Building.OpeningTypes, SelectedOType, Building.OpeningTypesUsages, Units, Language)
                If frm.ShowDialog = DialogResult.OK Then
                    newOt = frm.OpeningType
                    cmd = frm.UndoCommand
                End If
                frm.Dispose()
            Else
                Dim frm As New UI.ConstructionTypes.frmBrowseSimpleOpenTypes(Building.OpeningTypes, SelectedOType, Building.OpeningTypesUsages, Units, Language)
                frm.CanAddRemove = False
                If frm.ShowDialog = DialogResult.OK Then
                    newOt = frm.OpeningType
                End If
                frm.Dispose()
            End If

            Return newOt
        End Function
        ''' <summary>
        ''' Lets the user pick a new type for an existing door and applies it at once, resetting
        ''' width and height to the type's initial size. Each `UndoableChange` is recorded with the
        ''' new value first and the old value second, before the property is assigned.
        ''' </summary>
        Public Shared Function ChangeDoorType(ByVal door As Door, ByVal building As Building, ByVal units As Units, ByVal language As String, ByVal lSimpleOpeningTypes As Boolean) As Command
            Dim cmd As VelmeMex.Undo.Command = Nothing
            Dim ot As OpeningType = Tools.DoorTool.SelectDoorType(building, door.OpeningType, units, language, lSimpleOpeningTypes, cmd)

            If ot IsNot Nothing Then
                Dim cc As New List(Of UndoableChange)

                cc.Add(New UndoableChange(door, "OpeningType", ot, door.OpeningType))

                door.OpeningType = ot

                cc.Add(New UndoableChange(door, "Width", ot.InitialWidth, door.Width))
                door.Width = ot.InitialWidth

                cc.Add(New UndoableChange(door, "Height", ot.InitialHeight, door.Height))
                door.Height = ot.InitialHeight

                ' Without a dialog command, a fresh `ChangeOpeningTypeCommand` holds the door
                ' changes; otherwise they are appended to the dialog's command. `Executed` is set
                ' because the door has already been modified here. The result is Nothing when the
                ' dialog was cancelled.
                If cmd Is Nothing Then
                    cmd = New ChangeOpeningTypeCommand(ot, New List(Of UndoableChange))
                End If
                cmd.Changes.AddRange(cc)
                cmd.Executed = True
            End If
            Return cmd
        End Function
        ''' <summary>
        ''' Handles ribbon button commands, matched case-insensitively; only "editdoortypes" is
        ''' acted on.
        ''' </summary>
        Public Sub [Action](ByVal cmd As String, ByVal arg As Object) Implements ITool.Action
            Select Case cmd.ToLowerInvariant

                Case "editdoortypes"
                    Dim cmdd As VelmeMex.Undo.Command = Nothing
                    ' A chosen type becomes the default for new doors. An undo command exists only
                    ' when the simple-mode dialog produced one. The first ribbon tab is then
                    ' pushed to the host so the gallery shows the new state.
                    Dim ot As OpeningType = Tools.DoorTool.SelectDoorType(_Building, Me.DoorOpeningType, _units, _language, _ToolProperties.SimpleConstructionAndOpeningTypes, cmdd)
                    If ot IsNot Nothing Then
                        _Building.DefaultValues.DoorOpeningType = ot
                        If cmdd IsNot Nothing Then
                            RaiseEvent UndoableCommand(cmdd)
                        End If
                        RaiseEvent UpdateToolset(Toolset.Ribbon.Tabs(0), True)
                    End If

            End Select
        End Sub
        ''' <summary>
        ''' Returns the first wall on the active floor that contains the point within a tolerance of
        ''' 0.05, in `Elements` order, or Nothing when the point lies on no wall.
        ''' </summary>
        Private Function GetWallFromPoint(ByVal p As VelmeMex.Geometry.Point) As Wall
            For Each Elem As VelmeMex.Architectural.Elements.Element In Me._Building.Elements
                If Elem.Floor Is Me._Building.ActiveFloor Then
                    If TypeOf Elem Is Wall Then
                        If Elem.IsPointInside(p, 0.05) Then
                            Return DirectCast(Elem, Wall)
                        End If
                    End If
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Builds four dimension lines that place the door inside its wall. Two are measured along
        ''' the left line: from its start to the nearer door end, and from the other nearer door end
        ''' to its end. Two are measured along the right line, using the door ends offset by the
        ''' wall thickness at angle + 3π/2, which is a quarter turn clockwise.
        ''' </summary>
        Public Shared Function GetHelperDistances(ByVal p1 As Geometry.Point, ByVal p2 As Geometry.Point, ByVal Document As vdDocument, ByVal Wall As Elements.Wall) As List(Of Sketches.Distance)
            Dim lstDistances As New List(Of VelmeMex.Architectural.Sketches.Distance)

            ' Figure scale and text height are 15 screen pixels converted to drawing units, so the
            ' dimensions keep the same on-screen size at any zoom.
            Dim WallFigScale As Double = Document.ActiveLayOut.PixelSize * 15
            Dim WallTextHeight As Double = Document.ActiveLayOut.PixelSize * 15

            ' `GetClosest` picks whichever door end is nearer each wall end, so the order of `p1`
            ' and `p2` does not matter.
            Dim Fr As Geometry.Point = Wall.LeftLine.FromPoint.GetClosest(New VelmeMex.Geometry.Point() {p1, p2})
            lstDistances.Add(New Sketches.Distance(Wall.LeftLine.FromPoint, Fr, WallFigScale, Wall.Building.LengthUnitDescription, , WallTextHeight))
            Dim Tr As Geometry.Point = Wall.LeftLine.ToPoint.GetClosest(New VelmeMex.Geometry.Point() {p1, p2})
            lstDistances.Add(New Sketches.Distance(Tr, Wall.LeftLine.ToPoint, WallFigScale, Wall.Building.LengthUnitDescription, , WallTextHeight))

            Dim pA As Geometry.Point = p1.Polar(Wall.LeftLine.Angle + 3 * System.Math.PI / 2, Wall.Thickness)
            Dim pB As Geometry.Point = p2.Polar(Wall.LeftLine.Angle + 3 * System.Math.PI / 2, Wall.Thickness)
            Dim Fl As Geometry.Point = Wall.RightLine.FromPoint.GetClosest(New VelmeMex.Geometry.Point() {pA, pB})
            lstDistances.Add(New Sketches.Distance(Wall.RightLine.FromPoint, Fl, WallFigScale, Wall.Building.LengthUnitDescription, , WallTextHeight))
            Dim Tl As Geometry.Point = Wall.RightLine.ToPoint.GetClosest(New VelmeMex.Geometry.Point() {pA, pB})
            lstDistances.Add(New Sketches.Distance(Tl, Wall.RightLine.ToPoint, WallFigScale, Wall.Building.LengthUnitDescription, , WallTextHeight))

            Return lstDistances
        End Function
        ''' <summary>
        ''' Returns the helping distance figures.
        ''' </summary>
        ''' <param name="p1">The starting door side.</param>
        ''' <param name="p2">The ending door side.</param>
        ''' <param name="Document">The vectordraw document on which the figures will be displayed.</param>
        ''' <param name="Wall">The wall in which the door belongs to.</param>
        ''' <returns>The helper distance figures of the door</returns>
        ''' <remarks></remarks>
        Public Shared Function GetHelperDistanceFigures(ByVal p1 As Geometry.Point, ByVal p2 As Geometry.Point, ByVal Document As vdDocument, ByVal Wall As Elements.Wall) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            ' Helper distance figures 
            Dim lstFigs As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            ' Each distance may produce several figures (line, ticks, text), so they are flattened
            ' into one list.
            For Each d As Sketches.Distance In GetHelperDistances(p1, p2, Document, Wall)
                lstFigs.AddRange(d.GetSketch(Document))
            Next d
            Return lstFigs
        End Function
        ''' <summary>
        ''' Builds and draws the preview for the current phase, and returns the figures in the
        ''' result. While in a view action it returns an empty result and draws nothing.
        ''' </summary>
        Public Function ActionDraw(ByVal sender As Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
            If ViewAction Then
                Return New ActionDrawResult
            End If
            ' The action object is an `ActionManager`. It is used through its `BaseAction` base
            ' for the ortho-constrained cursor point and for the render target.
            Dim a As VectorDraw.Actions.BaseAction = DirectCast(action, VectorDraw.Professional.Actions.ActionManager)
            Dim ActionDrawResult As New ActionDrawResult
            Select Case _Action
                Case CurrentAction.FirstPoint
                    ' Check mouse position versus walls
                    _CurWall = GetWallFromPoint(New VelmeMex.Geometry.Point(a.OrthoPoint, _Building.LengthUnit))
                    ' Off any wall, the status bar asks the user to move near a wall and no
                    ' preview is drawn.
                    If _CurWall Is Nothing Then
                        _StatusLabel.Text = _Strings.LocalizedString("AddDoorGoNearWall")
                        Return New ActionDrawResult
                    End If

                    ' If the cursor cannot be projected onto the wall's left line, `dp` is Nothing
                    ' and the result stays empty.
                    Dim dp As Geometry.Point = Geometry.Point.GetProjection(New VelmeMex.Geometry.Point(a.OrthoPoint, _Building.LengthUnit), _CurWall.LeftLine, False)
                    If dp IsNot Nothing Then
                        ' Closest door points (dp)
                        Dim pFrom As VelmeMex.Geometry.Point = dp.Polar(_CurWall.LeftLine.Angle + System.Math.PI, DoorOpeningType.InitialWidth / 2)
                        Dim pTo As VelmeMex.Geometry.Point = dp.Polar(_CurWall.LeftLine.Angle, DoorOpeningType.InitialWidth / 2)

                        ' Preview
                        ActionDrawResult.Figures.AddRange(GetOpeningPreview(document, pFrom, pTo, _CurWall.Thickness))
                        ' Shows the wall name and the distance from the wall's reference point to
                        ' the door's start end, with three decimals.
                        _StatusLabel.Text = _Strings.LocalizedString("WallS") & _CurWall.Name & _Strings.LocalizedString("DDoorPoint") & (_CurWall.RefPoint.Distance2D(pFrom).ToString("N3")) & " m"
                        ' Helper distance figures 
                        ActionDrawResult.Figures.AddRange(GetHelperDistanceFigures(pFrom, pTo, Me.document, _CurWall))
                        Exit Select
                    End If

                Case CurrentAction.ThirdPoint
                    ' The swing preview is drawn only when the first click produced candidate
                    ' points; with none, nothing is drawn in this phase.
                    If _PossibleDoorPoints.Count > 0 Then
                        Dim pCur As New Geometry.Point(a.OrthoPoint, _Building.LengthUnit)

                        ' The candidate nearest the cursor decides the swing shown in the preview.
                        Dim pClosest As Geometry.Point = pCur.GetClosest(_PossibleDoorPoints.ToArray)

                        ' Find how the door is set
                        Dim dt As Elements.Door.DoorTypes
                        ' Maps the nearest candidate's point type to a door swing. If no type
                        ' matches, `dt` keeps its default enum value.
                        For Each ap As aPoint In _PossibleDoorPoints
                            If ap = pClosest Then
                                Select Case ap.Type
                                    Case aPoint.PointType.DoorEdgeInLeft : dt = Elements.Door.DoorTypes.InLeft
                                    Case aPoint.PointType.DoorEdgeInRight : dt = Elements.Door.DoorTypes.InRight
                                    Case aPoint.PointType.DoorEdgeOutLeft : dt = Elements.Door.DoorTypes.OutLeft
                                    Case aPoint.PointType.DoorEdgeOutRight : dt = Elements.Door.DoorTypes.OutRight
                                End Select
                                Exit For
                            End If
                        Next

                        _StatusLabel.Text = _Strings.LocalizedString("DoorOpens") & GetDoorTypeName(dt)

                        ' Preview
                        ActionDrawResult.Figures.AddRange(GetDoorPreview(document, _FromPoint, _ToPoint, _CurWall.Thickness, dt, DoorOpeningType.DoorType))

                        ' Draws every candidate as a filled circle of radius 0.1 and highlights
                        ' the one currently chosen in a different colour.
                        For Each p As Geometry.Point In _PossibleDoorPoints
                            Dim c As New vdCircle(document, p.TogPoint, 0.1)
                            If p = pClosest Then
                                c.PenColor.SystemColor = Color.GreenYellow
                            Else
                                c.PenColor.SystemColor = Color.Beige
                            End If
                            c.HatchProperties = New vdHatchProperties
                            c.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
                            ActionDrawResult.Figures.Add(c)
                        Next
                    End If
            End Select

            ' Under unit tests the figures are only returned, since there is no render target to
            ' draw on; otherwise each one is drawn straight to the action's render.
            If TSystem.UnitTestsUtil.InUnitTests Then
                Return ActionDrawResult
            Else
                For Each fig As vdFigure In ActionDrawResult.Figures
                    fig.Draw(DirectCast(a.Render, VectorDraw.Render.vdRender))
                Next
                Return ActionDrawResult
            End If
        End Function
        ''' <summary>
        ''' Localized label for a swing, shown in the status bar; any value not listed gives an
        ''' empty string.
        ''' </summary>
        Private Function GetDoorTypeName(ByVal d As Elements.Door.DoorTypes) As String
            Select Case d
                Case Elements.Door.DoorTypes.InLeft : Return _Strings.LocalizedString("DoorType_InwardsLeft")
                Case Elements.Door.DoorTypes.InRight : Return _Strings.LocalizedString("DoorType_InwardsRight")
                Case Elements.Door.DoorTypes.OutLeft : Return _Strings.LocalizedString("DoorType_OutwardsLeft")
                Case Elements.Door.DoorTypes.OutRight : Return _Strings.LocalizedString("DoorType_OutwardsRight")
                Case Elements.Door.DoorTypes.Undefined : Return _Strings.LocalizedString("DoorType_Undefined")
                Case Else : Return ""
            End Select
        End Function
        ''' <summary>
        ''' Called when mouse has just gone down.
        ''' </summary>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Public Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
        End Sub
        ''' <summary>
        ''' Places the door ends half the initial width each side of `pMid` along the wall. It then
        ''' orders them so `_FromPoint` is the end closer to the wall's start point, which keeps the
        ''' door direction consistent with the wall's.
        ''' </summary>
        Private Sub DetermineDoorPoints(ByVal pMid As Geometry.Point)
            Dim pp1 As Geometry.Point = pMid.Polar(_CurWall.LeftLine.Angle + System.Math.PI, DoorOpeningType.InitialWidth / 2)
            Dim pp2 As Geometry.Point = pMid.Polar(_CurWall.LeftLine.Angle, DoorOpeningType.InitialWidth / 2)

            _FromPoint = _CurWall.FromPoint.GetClosest(New VelmeMex.Geometry.Point() {pp1, pp2})
            If _FromPoint = pp2 Then
                _ToPoint = pp1
            Else
                _ToPoint = pp2
            End If
        End Sub

        ''' <summary>
        ''' Called when mouse has just come up.
        ''' </summary>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Public Sub MouseUp(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
            ' Context menu system
            If _ContextMenuIsVisible Then
                _ContextMenuIsVisible = False
                Return
            End If

            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                ' Context menu
                _ContextMenuIsVisible = True
                _ContextMenu.Show(System.Windows.Forms.Cursor.Position)
            Else
                ' Left button click
                If ViewAction Then
                    Exit Sub
                End If

                ' Reads the current ortho-constrained point from the layout's active action, the
                ' same point `ActionDraw` previewed.
                Dim a As VectorDraw.Actions.BaseAction = DirectCast(DirectCast(document.ActiveLayOut.ActiveAction, VectorDraw.Professional.Actions.ActionManager), VectorDraw.Actions.BaseAction)
                Dim PlaceToInsert As Geometry.Point = New VelmeMex.Geometry.Point(a.OrthoPoint, _Building.LengthUnit)
                Select Case _Action
                    Case CurrentAction.FirstPoint
                        ' Check mouse position versus walls
                        _CurWall = GetWallFromPoint(PlaceToInsert)

                        ' A click away from any wall does nothing and the phase stays
                        ' `FirstPoint`.
                        If _CurWall Is Nothing Then
                            Exit Sub
                        End If

                        Dim dp As Geometry.Point = PlaceToInsert.GetProjection(_CurWall.LeftLine, False)
                        If dp IsNot Nothing Then
                            _FirstPoint = New Geometry.Point(dp)

                            DetermineDoorPoints(_FirstPoint)

                            ' Possible door points
                            _PossibleDoorPoints = Elements.Door.GetPossibleOpenPoints(DoorOpeningType.DoorType, _FromPoint, _ToPoint, _CurWall.Thickness)

                            ' If its sliding door, no need to determine the open point
                            If DoorOpeningType.DoorType = OpeningType.DoorOpenType.Sliding Then
                                ' Sliding doors need no swing choice, so the first click also
                                ' counts as the open point and the door is added straight away.
                                _DoorOpenPoint = PlaceToInsert
                                AddDoor()
                            Else
                                ' Change to step 3
                                _Action = CurrentAction.ThirdPoint
                                ' Redraw so the opening preview from the first phase is replaced
                                ' by the swing preview.
                                RedrawDocument()
                            End If
                        End If
                    ' The second click only records the open point; `GetAddElementCommand` works
                    ' out the swing from it.
                    Case CurrentAction.ThirdPoint
                        _DoorOpenPoint = PlaceToInsert
                        AddDoor()
                End Select
            End If
        End Sub

        Private Sub RedrawDocument()
            document.Redraw(True)
        End Sub
        ''' <summary>
        ''' Creates the door from the collected state and wraps it in an undoable add-to-list
        ''' change. It needs `_FromPoint`, `_ToPoint`, `_CurWall`, `_PossibleDoorPoints` and
        ''' `_DoorOpenPoint` to be set. It is overridable so derived tools can create a different
        ''' element.
        ''' </summary>
        Protected Overridable Function GetAddElementCommand() As AddElementsCommand
            Dim ch As New List(Of UndoableChange)

            Dim dt As Elements.Door.DoorTypes = Elements.Door.GetDoorType(_PossibleDoorPoints, _DoorOpenPoint)
            ' Asks the building for a new unique element name built on the localized "DOOR_"
            ' prefix.
            Dim dName As String = _Building.GetNewElementName(SimpleLocalization.L("DOOR_", "ΠΟΡΤΑ_"))

            ' Create door
            Dim d As New Elements.Door(_Building.ActiveFloor, dName, _FromPoint, _ToPoint, DoorHeight, DoorElevation, DoorOpeningType, dt, _CurWall, _Building.ToolSettings.AddOpeningTag, _Building.ToolSettings.OpeningsTagTextHeight)
            ch.Add(UndoableChange.AddToList(d, _Building.Elements))

            Return New AddElementsCommand(ch, _Strings.LocalizedString("AddNewDoor"))
        End Function
        ''' <summary>
        ''' Hands the add command to the host, then resets so the tool stays active for the next
        ''' door, and refreshes the toolset.
        ''' </summary>
        Private Sub AddDoor()
            Dim cmd As AddElementsCommand = GetAddElementCommand()

            RaiseEvent UndoableCommand(cmd)
            Reset()
            RaiseEvent UpdateToolset(Toolset, False)
        End Sub

        Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements ITool.ProcessKeyStroke
            ' Only a bare Escape, with no modifier held, leaves the tool.
            If Not lAlt And Not lCtrl And Not lShift And KeyCode = System.Windows.Forms.Keys.Escape Then
                DeactivateTool()
            End If
        End Sub

        ''' <summary>
        ''' Stores a ribbon change first in the toolset and then in the matching building setting.
        ''' Keys are compared in lower case, and a change with no value is ignored.
        ''' </summary>
        Public Sub UpdateMyToolset(ByVal toolkey As String, ByVal e As VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
            ' Update to values from combo boxes, e.t.c.
            Toolset.UpdateToolState(toolkey, e)

            Dim Value As Object = Toolset.GetToolValue(toolkey, e)
            If Value Is Nothing Then Exit Sub

            Select Case toolkey.ToLowerInvariant
                Case "doorheight"
                    DoorHeight = CDec(Value)
                Case "doorelevation"
                    DoorElevation = CDec(Value)
                Case "dooropeningtypes"
                    ' The gallery value is the `OpeningType` kept in the item's `Tag`.
                    DoorOpeningType = CType(Value, OpeningType)

                ' The tag settings are read back from the controls themselves rather than from
                ' `Value`.
                Case "DoorShowTag".ToLowerInvariant
                    Dim b As StateButton = DirectCast(_Toolset.GetTool("DoorShowTag"), StateButton)
                    _Building.ToolSettings.AddOpeningTag = b.Checked

                Case "DoorTagTextHeight".ToLowerInvariant
                    _Building.ToolSettings.OpeningsTagTextHeight = DirectCast(_Toolset.GetTool("DoorTagTextHeight"), VelmeMex.WindowsForms.Toolsets.NumericUpDown).Value
            End Select
        End Sub
        ''' <summary>
        ''' Builds the live preview while an existing door is dragged, and sets the cursor for the
        ''' kind of drag. A tag grip shows only the tag; a door edge grip lets the user pick a new
        ''' swing; any other grip moves one end; dragging the body moves the whole door. Endpoints
        ''' are then kept on the wall before the figures are drawn. `GetMoveDoorChanges` mirrors
        ''' these steps to produce the matching changes.
        ''' </summary>
        Public Shared Function GetMoveDoorPreview(ByVal vd As vdFramedControl, ByVal Document As vdDocument, ByVal DownPoint As aPoint, ByVal CurrentPoint As aPoint, ByVal Door As Door, ByVal MovingGrip As Boolean, Optional ByVal AddHelperDistances As Boolean = True) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim ReturnFigures As New List(Of vdFigure)
            ' Project points on wall
            Dim dFrom As Geometry.Point = New Geometry.Point(Door.FromPoint)
            Dim dTo As Geometry.Point = New Geometry.Point(Door.ToPoint)

            ' Both the press point and the current point are projected onto the wall's left line,
            ' so all movement stays along the wall.
            Dim DP As Geometry.Point = DownPoint.GetProjection(Door.Wall.LeftLine, False)
            Dim CP As Geometry.Point = CurrentPoint.GetProjection(Door.Wall.LeftLine, False)

            ' Tag grips may be dragged off the wall, so only the other cases need both projections
            ' to succeed; without them an empty preview is returned.
            If DownPoint.Type <> aPoint.PointType.TextBoxGrip Then
                If DP Is Nothing Or CP Is Nothing Then
                    Return ReturnFigures
                End If
            End If

            Dim dType As Elements.Door.DoorTypes = Door.DoorType
            If MovingGrip Then
                DocumentExtensions.SetCursor(vd, CursorType.hShapeDrag)
                If DownPoint.Type = aPoint.PointType.TextBoxGrip Then
                    ' *****************
                    ' Moving tag grip 
                    ' *****************
                    Return Door.GetTag2DFigures(vd.BaseControl.ActiveDocument, CurrentPoint, False)
                ElseIf DownPoint.Type = aPoint.PointType.DoorEdge Then
                    ' ************
                    ' Changing door type
                    ' ***********
                    AddHelperDistances = False

                    Dim dpp As List(Of aPoint) = Elements.Door.GetPossibleOpenPoints(Door.OpeningType.DoorType, Door.FromPoint, Door.ToPoint, Door.Wall.Thickness)
                    ' The candidate nearest the cursor sets the previewed swing, as during
                    ' placement.
                    Dim dpCur As Geometry.Point = CurrentPoint.GetClosest(dpp.ToArray)
                    For Each ap As aPoint In dpp
                        If ap = dpCur Then
                            Select Case ap.Type
                                Case aPoint.PointType.DoorEdgeInLeft
                                    dType = Elements.Door.DoorTypes.InLeft
                                Case aPoint.PointType.DoorEdgeInRight
                                    dType = Elements.Door.DoorTypes.InRight
                                Case aPoint.PointType.DoorEdgeOutLeft
                                    dType = Elements.Door.DoorTypes.OutLeft
                                Case aPoint.PointType.DoorEdgeOutRight
                                    dType = Elements.Door.DoorTypes.OutRight
                            End Select
                            Exit For
                        End If
                    Next

                    ' Draw possible door points
                    For Each p As Geometry.Point In dpp
                        ' Circles are created unregistered against the active document and given
                        ' its defaults, so they can be drawn without being added to it.
                        Dim c As New vdCircle()
                        c.SetUnRegisterDocument(vd.BaseControl.ActiveDocument)
                        c.setDocumentDefaults()

                        c.Center = p.TogPoint
                        c.Radius = 0.1
                        If p = dpCur Then
                            c.PenColor.SystemColor = Color.GreenYellow
                        Else
                            c.PenColor.SystemColor = Color.Beige
                        End If
                        c.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties
                        c.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
                        ReturnFigures.Add(c)

                    Next
                Else
                    ' ************
                    ' Moving Grip of the door 
                    ' ***********
                    If DownPoint = dFrom Then
                        dFrom.Displace(New VelmeMex.Geometry.Line(DP, CP))
                    End If
                    If DownPoint = dTo Then
                        dTo.Displace(New VelmeMex.Geometry.Line(DP, CP))
                    End If
                    ' Restores the order that has `dFrom` nearer the wall's start point, for when
                    ' one end is dragged past the other.
                    If dTo.Distance2D(Door.Wall.FromPoint) < dFrom.Distance2D(Door.Wall.FromPoint) Then
                        Dim x As VelmeMex.Geometry.Point = dFrom
                        dFrom = dTo
                        dTo = x
                    End If
                End If
            Else
                DocumentExtensions.SetCursor(vd, CursorType.hShapePointerHandOpen)

                ' ************
                ' Displacing door
                ' ***********
                dFrom.Displace(New VelmeMex.Geometry.Line(DP, CP))
                dTo.Displace(New VelmeMex.Geometry.Line(DP, CP))
            End If

            ' Keeps the door inside the wall, with a tolerance of 1e-6. If the start end leaves
            ' the left line, the door snaps to the line's start and keeps its width. If the other
            ' end leaves it, the door snaps back from the wall's end point. For example, on a wall
            ' from x=0 to x=5 with width 0.9, dragging the end to x=5.3 gives ends at x=4.1 and
            ' x=5.
            If Not Door.Wall.LeftLine.PointOnLine(dFrom, 0.000001) Then
                dFrom = New Geometry.Point(Door.Wall.LeftLine.FromPoint)
                dTo = dFrom.Polar(Door.Wall.LeftLine.Angle, Door.Width)
            End If
            If Not Door.Wall.LeftLine.PointOnLine(dTo, 0.000001) Then
                dTo = New Geometry.Point(Door.Wall.ToPoint)
                dFrom = dTo.Polar(Door.Wall.LeftLine.Angle, -Door.Width)
            End If

            If AddHelperDistances Then
                ReturnFigures.AddRange(GetHelperDistanceFigures(dFrom, dTo, vd.BaseControl.ActiveDocument, Door.Wall))
            End If

            ' The outline always uses the door's own opening type, and uses the swing chosen above
            ' or the door's current one.
            ReturnFigures.AddRange(GetDoorPreview(Document, dFrom, dTo, Door.Wall.Thickness, dType, Door.OpeningType.DoorType))

            Return ReturnFigures
        End Function
        ''' <summary>
        ''' Builds the door outline: the span line, plus a copy moved one wall thickness a quarter
        ''' turn clockwise and reversed, passed to `Door.GetFullPolyline` for the swing and open
        ''' kind, and drawn as an open polyline.
        ''' </summary>
        Private Shared Function GetDoorPreview(ByVal d As vdDocument, ByVal p1 As Geometry.Point, ByVal p2 As Geometry.Point, ByVal WallThickness As Double, ByVal DoorType As Elements.Door.DoorTypes, ByVal openType As OpeningType.DoorOpenType) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim ReturnFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim dL As New Geometry.Line(p1, p2)
            Dim wL As Geometry.Line = dL.GetDisplaced(dL.Angle - System.Math.PI / 2, WallThickness).GetInverted

            Dim openingPolyline As vdPolyline = Elements.Door.GetFullPolyline(DoorType, openType, dL, wL).ToVdPolyline(d, , , Geometry.Polyline.ClosedFlagArgument.Open)
            openingPolyline.PenColor.SystemColor = Color.Black
            ReturnFigures.Add(openingPolyline)

            Return ReturnFigures
        End Function
        ''' <summary>
        ''' Builds the empty-opening marker shown before the first click: a closed rectangle
        ''' spanning the wall thickness, plus both diagonals. For example, with ends (0, 0) and (1,
        ''' 0) and a thickness of 0.2, the rectangle runs (0,0)–(1,0)–(1,-0.2)–(0,-0.2) and the
        ''' diagonals cross it.
        ''' </summary>
        Private Shared Function GetOpeningPreview(ByVal d As vdDocument, ByVal p1 As Geometry.Point, ByVal p2 As Geometry.Point, ByVal WallThickness As Double) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim ReturnFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim l As New Geometry.Line(p1, p2)
            Dim ll As Geometry.Line = l.GetDisplaced(l.Angle - System.Math.PI / 2, WallThickness)
            Dim p As New Geometry.Polyline(New Geometry.Point() {p1, p2, ll.ToPoint, ll.FromPoint})
            Dim vdp As vdPolyline = p.ToVdPolyline(d, , , Geometry.Polyline.ClosedFlagArgument.Closed)
            vdp.PenColor.SystemColor = Color.Black
            ReturnFigures.Add(vdp)

            Dim l1 As New vdLine(d, p1.TogPoint, ll.ToPoint.TogPoint)
            l1.PenColor.SystemColor = Color.Black
            ReturnFigures.Add(l1)
            Dim l2 As New vdLine(d, p2.TogPoint, ll.FromPoint.TogPoint)
            l2.PenColor.SystemColor = Color.Black
            ReturnFigures.Add(l2)

            Return ReturnFigures
        End Function

        ''' <summary>
        ''' Turns a finished drag on an existing door into undoable changes, following the same
        ''' cases and clamping as `GetMoveDoorPreview`. The door itself is not modified here.
        ''' `FromPoint` and `ToPoint` changes are returned for every drag case except the tag grip.
        ''' </summary>
        Public Shared Function GetMoveDoorChanges(ByVal FromPoint As aPoint, ByVal CurrentPoint As aPoint, ByVal Door As Door) As List(Of UndoableChange)
            Dim ReturnChanges As New List(Of VelmeMex.Undo.UndoableChange)
            ' Project points on wall
            Dim dFrom As Geometry.Point = New Geometry.Point(Door.FromPoint)
            Dim dTo As Geometry.Point = New Geometry.Point(Door.ToPoint)

            Dim DP As Geometry.Point = FromPoint.GetProjection(Door.Wall.LeftLine, False)
            Dim CP As Geometry.Point = CurrentPoint.GetProjection(Door.Wall.LeftLine, False)

            ' As in the preview, only tag grips may proceed when a projection onto the wall fails;
            ' otherwise an empty list is returned.
            If FromPoint.Type <> aPoint.PointType.TextBoxGrip Then
                If DP Is Nothing Or CP Is Nothing Then
                    Return ReturnChanges
                End If
            End If


            ' Whether the press was on a grip comes from the point itself here, while the preview
            ' takes a separate flag.
            If FromPoint.IsGrip Then
                If FromPoint.Type = aPoint.PointType.DoorEdge Then
                    ' *******************
                    ' Changing door type
                    ' *******************
                    ' Get possible door points
                    Dim dpp As List(Of aPoint) = Elements.Door.GetPossibleOpenPoints(Door.OpeningType.DoorType, Door.FromPoint, Door.ToPoint, Door.Wall.Thickness)
                    ' Find which is the closest one
                    Dim dpCur As Geometry.Point = CurrentPoint.GetClosest(dpp.ToArray)
                    ' Get door type depending on the door side
                    Dim dType As VelmeMex.Architectural.Elements.Door.DoorTypes = Door.DoorType
                    For Each ap As aPoint In dpp
                        If ap = dpCur Then
                            Select Case ap.Type
                                Case aPoint.PointType.DoorEdgeInLeft
                                    dType = Elements.Door.DoorTypes.InLeft
                                Case aPoint.PointType.DoorEdgeInRight
                                    dType = Elements.Door.DoorTypes.InRight
                                Case aPoint.PointType.DoorEdgeOutLeft
                                    dType = Elements.Door.DoorTypes.OutLeft
                                Case aPoint.PointType.DoorEdgeOutRight
                                    dType = Elements.Door.DoorTypes.OutRight
                            End Select
                            Exit For
                        End If
                    Next
                    ' ** Add change **
                    If Door.DoorType <> dType Then
                        ReturnChanges.Add(New UndoableChange(Door, "DoorType", dType, Door.DoorType))
                    End If
                Else
                    ' ************
                    ' Moving Grip from the door 
                    ' ***********
                    If FromPoint = dFrom Then
                        dFrom.Displace(New VelmeMex.Geometry.Line(DP, CP))
                    End If
                    If FromPoint = dTo Then
                        dTo.Displace(New VelmeMex.Geometry.Line(DP, CP))
                    End If
                    ' Keeps `dFrom` as the end nearer the wall's start after an end has been
                    ' dragged past the other.
                    If dTo.Distance2D(Door.Wall.FromPoint) < dFrom.Distance2D(Door.Wall.FromPoint) Then
                        Dim x As VelmeMex.Geometry.Point = dFrom
                        dFrom = dTo
                        dTo = x
                    End If
                    ' *******************************
                    ' Moving tag grip 
                    ' *******************************
                    If FromPoint.Type = aPoint.PointType.TextBoxGrip Then
                        Return UndoCommands.GeometryUtil.GetModifyPointChanges(Door.TagPoint, CurrentPoint)
                    End If
                End If
            Else
                ' ***********
                ' Displacing door
                ' ***********
                dFrom.Displace(New VelmeMex.Geometry.Line(DP, CP))
                dTo.Displace(New VelmeMex.Geometry.Line(DP, CP))
            End If

            ' The same wall clamping as the preview, so that the committed position matches what
            ' was shown.
            If Not Door.Wall.LeftLine.PointOnLine(dFrom, 0.000001) Then
                dFrom = New Geometry.Point(Door.Wall.LeftLine.FromPoint)
                dTo = dFrom.Polar(Door.Wall.LeftLine.Angle, Door.Width)
            End If
            If Not Door.Wall.LeftLine.PointOnLine(dTo, 0.000001) Then
                dTo = New Geometry.Point(Door.Wall.ToPoint)
                dFrom = dTo.Polar(Door.Wall.LeftLine.Angle, -Door.Width)
            End If

            ' ** Add changes **
            ReturnChanges.Add(New UndoableChange(Door, "FromPoint", dFrom, Door.FromPoint))
            ReturnChanges.Add(New UndoableChange(Door, "ToPoint", dTo, Door.ToPoint))

            Return ReturnChanges
        End Function
        ''' <summary>
        ''' Gets all the property changes from the door toolset.
        ''' </summary>
        ''' <param name="Toolset">The door toolset from which the changes are detected.</param>
        ''' <param name="toolkey">The tool that was changed.</param>
        ''' <param name="e">The arguments of the tool change.</param>
        ''' <param name="Door">The door which is changed.</param>
        ''' <returns>A list of undoable changes</returns>
        Public Shared Function GetDoorToolChanges(ByVal Toolset As VelmeMex.WindowsForms.Toolsets.Toolset, ByVal toolkey As String, ByVal e As VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs, ByVal Door As Door) As List(Of UndoableChange)
            ' First asks the toolset for a direct property mapping of the changed tool, given as
            ' name, new value and old value. Only when there is none does it fall back to
            ' `GetPropertyChanges`, which may return an empty list.
            Dim ReturnChanges As New List(Of UndoableChange)

            ' Set the changes
            Dim ct As TSystem.Triple(Of String, Object, Object) = Toolset.GetObjectValueChangeFromTool(toolkey, e, Door)
            If ct IsNot Nothing Then
                Dim Property_Name As String = ct.A
                Dim NewValue As Object = ct.B
                Dim OldValue As Object = ct.C

                ReturnChanges.Add(New UndoableChange(Door, ct.A, ct.B, ct.C))
            Else
                Dim Value As Object = Toolset.GetToolValue(toolkey, e)
                ReturnChanges.AddRange(GetPropertyChanges(Door, toolkey, Value))
            End If
            Return ReturnChanges

        End Function
        ''' <summary>
        ''' Chooses which door properties the grid shows. It assumes the selection is not empty and
        ''' that its first element is a door. Name, U data and the d1–d4 distances appear only for a
        ''' single selection; height and elevation only when 3D is enabled.
        ''' </summary>
        Public Overridable Sub InitializePropertyGrid(ByVal proGrid As VelmeMex.WindowsForms.XPropertyGrid, ByVal Selection As List(Of VelmeMex.Architectural.Elements.Element)) Implements ITool.InitializePropertyGrid
            Dim Door As Elements.Door = DirectCast(Selection(0), Elements.Door)
            Dim Properties As New List(Of String)

            If Selection.Count = 1 Then
                Properties.AddRange({"Name", "U_mode_IndexName", "U", "Umax", "UmaxCategoryName"})
            End If
            Properties.AddRange({"Width", "DoorType", "OpeningType", "TagTextVisible", "TagTextHeight"})
            If _ToolProperties.Show3D Then
                Properties.AddRange({"Height", "Elevation"})
            End If
            Properties.Add("Area")
            If Selection.Count = 1 Then
                Properties.AddRange({"d1", "d2", "d3", "d4"})
            End If

            ' In the application with Id 27, the Umax entries are replaced by Gw.
            If VelmeMex.Applications.Application.Current.Id = 27 Then
                Properties.Remove("Umax")
                Properties.Remove("UmaxCategoryName")
                Properties.Add("Gw")
            End If

            proGrid.Initialize(Properties, True)

            If Selection.Count = 1 Then
                ' The U mode row becomes a button, which `PropertyGridButtonClicked` handles. It
                ' is filled from the first selected door.
                proGrid.Properties("U_mode_IndexName").ButtonImage = Utils.GetImage("Common\binoculars_16.png")
                proGrid.Properties("U_mode_IndexName").EditorType = VelmeMex.WindowsForms.PropertiesGrid.EditorTypes.Button
                proGrid.Properties("U_mode_IndexName").UnboundValue = Door.U_mode_IndexName
            End If

            proGrid.Properties("DoorType").Category = "Cat_General"
            ' The opening type is edited through a drop-down list of every door type in the
            ' building, not filtered by `OpeningTypeFilter`. Each item's text follows the same U
            ' or size format as the gallery.
            proGrid.Properties("OpeningType").SetProperties("", "", "Cat_General", True, "", VelmeMex.WindowsForms.PropertiesGrid.EditorTypes.ComboBox).ComboBoxStyle = ComboBoxStyle.DropDownList
            For Each ot As OpeningType In Door.Floor.Building.OpeningTypes
                If ot.Type = OpeningType.SubType.Door Then
                    Dim txt As String = ot.Code & ", " & ot.Name & ", U: " & ot.U.ToString("N3")
                    If _ToolProperties.SimpleConstructionAndOpeningTypes Then txt = ot.Code & ", " & ot.Name & ", " & (ot.InitialWidth.ToString("N2")) & " x " & (ot.InitialHeight.ToString("N2")) & " " & Units.GetUnitDescription(_units.Unit_Length)
                    proGrid.Properties("OpeningType").ComboBoxItems.Add(New VelmeMex.WindowsForms.XComboItem(txt, ot))
                End If
            Next

        End Sub


        ''' <summary>
        ''' Maps a changed tool to door property changes. Only the gallery key "dooropeningtypes" is
        ''' handled: it sets the type and resets width and height to that type's initial size. Any
        ''' other key gives an empty list.
        ''' </summary>
        Public Shared Function GetPropertyChanges(ByVal Door As Door, ByVal propertyName As String, ByVal NewValue As Object) As List(Of UndoableChange)
            Dim ReturnChanges As New List(Of UndoableChange)

            Dim FlipAxis As Geometry.Line = Nothing

            Select Case propertyName.ToLowerInvariant
                Case "dooropeningtypes"
                    ReturnChanges.Add(New UndoableChange(Door, "OpeningType", NewValue, Door.OpeningType))
                    ReturnChanges.Add(New UndoableChange(Door, "Width", DirectCast(NewValue, OpeningType).InitialWidth, Door.Width))
                    ReturnChanges.Add(New UndoableChange(Door, "Height", DirectCast(NewValue, OpeningType).InitialHeight, Door.Height))

            End Select

            Return ReturnChanges
        End Function

        ''' <summary>
        ''' For the U mode button, shows the opening type sketch for the door. The result is Nothing
        ''' for every path, so the grid receives no changes from here.
        ''' </summary>
        Public Function PropertyGridButtonClicked(ByVal pg As XPropertyGrid, ByVal propertyPath As String, ByVal op As Door) As List(Of UndoableChange)
            Select Case propertyPath.ToLowerInvariant

                Case "u_mode_indexname"
                    Dim Frm As New Architectural.UI.ConstructionTypes.frmShowOpenTypeSketch(op, _units)
                    If Frm.ShowDialog = DialogResult.OK Then
                    End If
                    Frm.Dispose()
            End Select

            Return Nothing
        End Function
        ''' <summary>
        ''' A new empty list on each call; this tool exposes no named commands.
        ''' </summary>
        Public ReadOnly Property CommandSet() As System.Collections.Generic.List(Of String) Implements ITool.CommandSet
            Get
                Return New List(Of String)
            End Get
        End Property
        ''' <summary>
        ''' The gallery this tool maintains, taken from its own toolset under the "DoorOpeningTypes"
        ''' key.
        ''' </summary>
        Public ReadOnly Property Gallery As PopupGallery Implements IToolWithOpeningTypesGallery.Gallery
            Get
                Return DirectCast(Me._Toolset.GetTool("DoorOpeningTypes"), PopupGallery)
            End Get
        End Property

        ''' <summary>
        ''' Any addition, edit or removal of an opening type triggers a full rebuild of the gallery,
        ''' whatever type was involved.
        ''' </summary>
        Public Sub OTypeAdded(ByVal c As OpeningType) Implements IToolWithOpeningTypesGallery.OTypeAdded
            ReloadOpeningTypesGallery()
        End Sub

        Public Sub OTypeModified(ByVal c As OpeningType) Implements IToolWithOpeningTypesGallery.OTypeModified
            ReloadOpeningTypesGallery()
        End Sub

        Public Sub OTypeRemoved(ByVal c As OpeningType) Implements IToolWithOpeningTypesGallery.OTypeRemoved
            ReloadOpeningTypesGallery()
        End Sub
        ''' <summary>
        ''' Clears the gallery and fills it again with the same filter and text rules as
        ''' `InitializeToolset`. It does not set the gallery's `Value`.
        ''' </summary>
        Private Sub ReloadOpeningTypesGallery()
            Dim gWallType As PopupGallery = DirectCast(Me._Toolset.GetTool("DoorOpeningTypes"), VelmeMex.WindowsForms.Toolsets.PopupGallery)
            gWallType.Items.Clear()

            For Each t As Elements.OpeningType In _Building.OpeningTypes.Where(Function(o) OpeningTypeFilter.Invoke(o)).ToList
                If t.Type = OpeningType.SubType.Door Then
                    Dim txt() As String = {t.Code, t.Name, "U: " & t.U.ToString("N3")}
                    If _ToolProperties.SimpleConstructionAndOpeningTypes Then txt = {t.Code, t.Name, (t.InitialWidth.ToString("N2")) & " x " & (t.InitialHeight.ToString("N2")) & " " & Units.GetUnitDescription(_units.Unit_Length)}
                    Dim ThumbNail As Image = Sketches.ConstructionTypeSketcher.GetOpeningTypeThumbnail(t)
                    Dim gi As New PopupGallery.GalleryItem(t.guid.ToString, "", "", ThumbNail, t.Code, t.Name & vbCrLf & txt(2))
                    gi.Tag = t
                    gWallType.Items.Add(gi)
                End If
            Next

        End Sub


        Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
        End Sub
        ''' <summary>
        ''' Door commands are filtered by the same logic as `OpeningTool`.
        ''' </summary>
        Public Sub PrefilterCommand(ByVal cmd As VelmeMex.Undo.Command) Implements ITool.PrefilterCommand
            OpeningTool.PrefilterCommand(cmd)
        End Sub
        Public ReadOnly Property TypeOfElementsCreated() As System.Type Implements ITool.TypeOfElementsCreated
            Get
                Return GetType(Elements.Door)
            End Get
        End Property
        ''' <summary>
        ''' Only the document used for drawing and redraws is replaced; `_vd`, used for cursors,
        ''' keeps the control given at construction.
        ''' </summary>
        Public Sub SetDocument(ByVal document As VectorDraw.Professional.vdObjects.vdDocument) Implements ITool.SetDocument
            Me.document = document
        End Sub
        Public Sub MouseLeave(ByVal e As System.EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

        End Sub
#End Region ' ITool Interface Implementation


    End Class


End Namespace
