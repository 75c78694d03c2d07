' Lets the user draw rooms on the building's active floor, either by clicking outline points or,
' with auto-detect on, by clicking inside a detected room boundary. Activate fills the snap points
' and the detected candidates. GetCurrentPoint snaps the cursor to those points. MouseUp collects
' points in _Points until a closing click or Finish, and AddRoom then asks GetAddCommand to check
' the outline, build a Room from the toolset's controls and return an undoable command. The shared
' members serve room editing: moving vertices, labels or whole rooms with red previews, and
' turning toolset or property-grid edits, height resets and volume recalculations into
' UndoableChange lists. After undo or redo, Action clears the input and detects the candidates
' again.
Option Explicit On
Option Strict On

Imports VectorDraw.Actions
Imports vdControls
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.Drawings
Imports VelmeMex.Undo
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Control
Imports System.ComponentModel
Imports VelmeMex.Architectural.Snaps
Imports VelmeMex.Architectural.Sketches
Imports System.Windows.Forms
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Applications
Imports VelmeMex.Licensing
Imports VelmeMex.TSystem

Namespace Tools

    Public Class RoomTool
        Inherits PolylineAbstractTool
        Implements IRaisesGenericEvent

        Private _Color As Color
        ''' <summary>
        ''' Filled only by Activate and cleared there first. GetCurrentPoint sorts the close ones by
        ''' type, so the order in which they are added does not matter.
        ''' </summary>
        Private ReadOnly _SnapPoints As New List(Of aPoint)
        Private ReadOnly showFlatsComboInToolset As Boolean
        ''' <summary>
        ''' Starts True to match the AutoDetectRooms button, which is created checked.
        ''' UpdateMyToolset flips this flag on each click instead of reading the button's value, so
        ''' the two agree only while every click reaches that method.
        ''' </summary>
        Private _AutoDetectRooms As Boolean = True
        ''' <summary>
        ''' Candidate rooms from RoomBoundaryDetector. MouseUp and GetActionDrawFigures test whether
        ''' the cursor is in B, and MouseUp uses A's points as the room outline. The list is rebuilt
        ''' on Activate and after undo or redo, and MouseUp removes an entry once it has been turned
        ''' into a room.
        ''' </summary>
        Private _PossibleRooms As New List(Of Tuple(Of Polygon, Polygon))
        Private ReadOnly extraTools As IEditingTools
        ''' <summary>
        ''' Cast from extraTools.Project in the constructor, so building the tool fails when the
        ''' project does not implement IProjectWithBuilding.
        ''' </summary>
        Private ReadOnly project As IProjectWithBuilding

        Public Sub New(vd As VectorDrawBaseControl, building As Building, statusLabel As Windows.Forms.Label, showFlatsComboInToolset As Boolean, extraTools As IEditingTools)
            MyBase.New(vd, building, statusLabel, False, True)
            ' These fields are set before InitializeToolset runs, because it reads _Strings,
            ' showFlatsComboInToolset, extraTools and project.
            project = CType(extraTools.Project, IProjectWithBuilding)
            _Color = CycledColor(building)
            ' The string table path is a fixed prefix plus the language that is current while the
            ' tool is being built.
            _Strings = New Localization.LocalizedStrings("Architectural\RoomTool_" & Applications.Application.Current.Language)
            Me.showFlatsComboInToolset = showFlatsComboInToolset
            Me.extraTools = extraTools
            InitializeToolset()
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return "RoomTool"
            End Get
        End Property

        ''' <summary>
        ''' Keys found in this instance's table are merged with params. Any other key goes to the
        ''' shared ToolStrings table, which loads from the same path.
        ''' </summary>
        Default Protected Overloads ReadOnly Property Strings(key As String, ParamArray params() As String) As String
            Get
                If _Strings.ContainsKey(key) Then
                    Return StringFunctions.Merge(_Strings.LocalizedString(key), params)
                Else
                    Return ToolStrings(key, params)
                End If
            End Get
        End Property

        Private ReadOnly Property Floor As Floor
            Get
                ' Read on each access, so it always follows the building's current active floor.
                Return Building.ActiveFloor
            End Get
        End Property

        ' ReSharper disable once UnusedParameter.Global
        Public Function SelectedToolset(room As Room) As Toolset
            ' Builds a new toolset that holds only an empty Model tab. It is separate from
            ' MyToolset, which InitializeToolset fills.
            Dim Toolset As New Toolset("RoomEditor")
            Dim mainTab As New RibbonTab("TabModel", "Model")
            Toolset.Ribbon.Tabs.Add(mainTab)

            Return Toolset
        End Function

        ''' <summary>
        ''' Gets the CycleColors property.
        ''' </summary>
        Private Shared ReadOnly Property CycleColors As List(Of Color)
            Get
                ' A new five-colour list is built on each access. CycledColor picks one of them by
                ' room count.
                Return New List(Of Color)({Color.Red, Color.Blue, Color.Yellow, Color.Magenta, Color.Cyan})
            End Get
        End Property


        Public Overrides Sub Activate(Optional args As Object = Nothing)
            ' Detection runs on each activation, so the candidates match the building as it is
            ' when the tool starts.
            _PossibleRooms = (New RoomBoundaryDetector(Building, False)).DetectPossibleRooms().ToList()
            'calculate snap points
            _SnapPoints.Clear()


            ' Floor-plan points are offered only while the plan is visible and snapping to it is
            ' enabled.
            If (Building.ActiveFloor.FloorPlanVisible AndAlso Building.SnapSettings.SnapToFloorPlan) Then _
                _SnapPoints.AddRange(Building.ActiveFloor.FloorPlan.SnapPoints)

            ' Points whose top element is a wall are left out here. GetWallAdditionalPoints
            ' supplies the wall corners and intersections instead.
            _SnapPoints.AddRange(Building.ActiveFloor.GetSnapPoints().Where(Function(item) Not (TypeOf item.TopMostElement Is Wall)))
            _SnapPoints.AddRange(GetWallAdditionalPoints())
            ' Each bottom vertex of each column on the active floor becomes a ColumnEdge snap
            ' point owned by that column.
            For Each column As Column In Building.GetColumns(Building.ActiveFloor)
                For Each v As Vertex In column.Bottom.Vertexes
                    _SnapPoints.Add(New aPoint(v, column, aPoint.PointType.ColumnEdge))
                Next
            Next

            'init
            _StatusLabel.Text = Strings("CreateNewRoom")
            ' Drops any outline left over from an earlier use of the tool. The snap points and
            ' candidates above are kept.
            _Points.Clear()

        End Sub

        Public Overrides Sub Reset()
            ' Clears only the in-progress outline and the prompt. The snap points and detected
            ' candidates stay until the next Activate or undo/redo.
            _StatusLabel.Text = Strings("CreateNewRoom")
            _Points.Clear()
        End Sub

        Protected Overrides Sub CancelCurrent()
            ' Throws the outline away without creating a room.
            _Points.Clear()
            _ContextMenu.Visible = False

        End Sub

        Protected Overrides Sub Finish()
            ' At least three points are needed to enclose an area. With fewer, the points are
            ' discarded without any message.
            If _Points.Count > 2 Then
                AddRoom()
            End If
            Reset()
            _ContextMenu.Visible = False

        End Sub

        Protected Overrides Sub CancelAndExit()
            ' Leaves the tool; no room is created from the points drawn so far.
            DeactivateTool()
            _ContextMenu.Visible = False
        End Sub

        Protected Overrides Sub InitializeToolset()
            ' Rebuilds the toolset from scratch. The constructor calls it, and so does the
            ' "updateflats" action, so the flats group is rebuilt with it.
            MyToolset = New Toolset("RoomEditor")
            Dim mainTab As New RibbonTab("TabModel", "Model")
            MyToolset.Ribbon.Tabs.Add(mainTab)

            ' GetRoomGroup, GetAutoDetectRoomButton and GetExtraTools are overridable hooks, so
            ' subclasses can change the group and its tools.
            Dim group As RibbonGroup = GetRoomGroup()
            mainTab.Groups.Add(group)

            ' Auto & Manual 
            group.AddTool(GetAutoDetectRoomButton())

            ' ROOM TEXT SIZE
            Dim RoomTextHeight As New WindowsForms.Toolsets.NumericUpDown("RoomTextHeight", "", 0.1D, 0.05D, 5D, 0.05D, 50, HorizontalAlignment.Right, 2, "", "Drawings\text_height_16.png")
            ' The keys "RoomTextHeight", "RoomColor" and "RoomTransparency" are looked up by name
            ' and cast in GetAddCommand and GetActionDrawFigures. Renaming a control or changing
            ' its type breaks those casts.
            RoomTextHeight.BindingObjectName = "Room"
            RoomTextHeight.BindingProperty = "TextHeight"
            RoomTextHeight.ButtonGroup = "Text"
            group.AddTool(RoomTextHeight)

            ' ROOM COLOR & TRANSPARENCY
            Dim RoomColor As New PopupColorPicker("RoomColor", "", Strings("RoomColor"), "Levels\floor_color_16.png", "Levels\floor_color_16.png", "", Color.Orange)
            ' The selected colour is read both when a room is created and when a detected
            ' candidate is drawn as a fill.
            RoomColor.BindingObjectName = "Room"
            RoomColor.BindingProperty = "Color"
            RoomColor.ButtonGroup = "Color"
            group.AddTool(RoomColor)

            ' The value is used as the new room's Transparency. The candidate preview converts it
            ' to an alpha value with TransparencyToAlpha.
            Dim RoomTransparency As New WindowsForms.Toolsets.NumericUpDown("RoomTransparency", "", 90D, 10D, 100D, 0D, 50, HorizontalAlignment.Right, 0, "", "common\eye16.png")
            RoomTransparency.BindingObjectName = "Room"
            RoomTransparency.BindingProperty = "Transparency"
            RoomTransparency.ButtonGroup = "Color"
            group.AddTool(RoomTransparency)

            ' FLATS COMBO
            If showFlatsComboInToolset Then mainTab.Groups.Add(extraTools.GetFlatManager.GetFlatsGroup)

            ' The base GetExtraTools returns an empty list, so nothing is added unless a subclass
            ' overrides it.
            group.Tools.AddRange(GetExtraTools(project))
        End Sub

        Protected Overridable Function GetExtraTools(project As Object) As IEnumerable(Of Tool)
            ' The base version adds no tools.
            Return New List(Of Tool)
        End Function

        Protected Overridable Function GetRoomGroup() As RibbonGroup
            Return New RibbonGroup("GroupRoom", Strings("Room"))
        End Function

        Protected Overridable Function GetAutoDetectRoomButton() As StateButton
            ' Checked = True must agree with _AutoDetectRooms' initial value, because the flag is
            ' toggled rather than set from the button.
            Return New StateButton("AutoDetectRooms", Strings("Auto"), Strings("Auto_Tooltip"), "architectural\room_fill_16.png", "architectural\room_fill_32.png") With {
                .Checked = True}
        End Function


        ''' <summary>
        ''' Initializes the property grid for rooms.
        ''' </summary>
        Public Overrides Sub InitializePropertyGrid(proGrid As XPropertyGrid, sel As List(Of Element))
            ' Name and Area apply to one room, so they are offered only when exactly one element
            ' is selected. The other categories also work for several rooms at once.
            Dim categoryNames As New List(Of String)
            If (sel.Count = 1) Then categoryNames.AddRange({"Name", "Area"})
            categoryNames.AddRange({"Flat", "Color", "Transparency", "TextHeight", "TextRotation"})
            proGrid.Initialize(categoryNames, True, True)

            With proGrid.Properties("Flat")
                .Category = "Cat_General"
                .EditorType = EditorTypes.ComboBox
                .ComboBoxItems.Clear()
                ' The "-" item carries Nothing as its value, which lets the user clear a room's
                ' flat.
                .ComboBoxItems.Add(New XComboItem("-", Nothing))
                For Each flat As Flat In Building.Flats
                    .ComboBoxItems.Add(New XComboItem(flat.Name, flat))
                Next
            End With

            'Text
            If (sel.Count = 1) Then
                ' The label position is edited as separate X and Y sub-properties, and only when
                ' one room is selected.
                proGrid.Properties.Add(New PropData("TextPoint", False, "", "", "", "Cat_Text", True, EditorTypes.ComboBox))
                With proGrid.Properties("TextPoint")
                    .EditorType = EditorTypes.SubProperty
                    .Category = "Cat_Text"
                    .AddSubProperties({"X", "Y"}, True)
                End With

                'Name
                With proGrid.Properties("Name")
                    .EditorType = EditorTypes.ComboBox
                    ' The DropDown style lets the user type a name that is not in the library's
                    ' list of room descriptions.
                    .ComboBoxStyle = ComboBoxStyle.DropDown
                    For Each d As Global.VelmeMex.Libraries.Description In Global.VelmeMex.Libraries.Descriptions.SharedLib.GetDescriptions(Global.VelmeMex.Libraries.Descriptions.CategorySelectors.Rooms)
                        .ComboBoxItems.Add(New XComboItem(d.Text, d.Text))
                    Next
                End With
            End If
        End Sub

        ''' <summary>
        ''' Gets the points of the list that are closer than the offset to the given point, ordered by type.
        ''' </summary>
        Private Overloads Function GetClosePoints(l As List(Of aPoint), o As aPoint, offset As Double) As List(Of aPoint)
            ' Keeps points strictly closer than offset in 2D. Sorting with aPoint.TypeComparer
            ' puts the preferred point type first, the same ordering that GetCurrentPoint applies
            ' inline.
            Dim ret As New List(Of aPoint)
            For Each p As aPoint In l
                If p.Distance2D(o) < offset Then
                    ret.Add(p)
                End If
            Next

            'order ret by type
            ret.Sort(New aPoint.TypeComparer)
            Return ret
        End Function

        Private Function GetWallAdditionalPoints() As List(Of aPoint)
            ' The loop compares each wall with every other wall, so the cost grows with the square
            ' of the wall count. Each pair is visited in both orders, so an intersection can be
            ' added twice; GetCurrentPoint only takes the first close point, so a duplicate does
            ' not change the result.
            Dim retList As New List(Of aPoint)
            Dim walls = Building.GetWalls(Building.ActiveFloor)

            For Each w As Wall In walls
                ' Each end of the wall's two side lines counts as a free corner until it is found
                ' inside another wall.
                Dim leftFromIsCorner = True
                Dim leftToIsCorner = True
                Dim rightFromIsCorner = True
                Dim rightToIsCorner = True

                For Each otherWall In walls
                    ' Compares references, so only the wall itself is skipped, even when another
                    ' wall has the same geometry.
                    If Not CBool(otherWall Is w) Then
                        ' Tolerance 0.05. Once a flag is False, AndAlso skips further
                        ' IsPointInside calls for that end.
                        If leftFromIsCorner AndAlso otherWall.IsPointInside(w.LeftLine.FromPoint, 0.05) Then leftFromIsCorner = False
                        If leftToIsCorner AndAlso otherWall.IsPointInside(w.LeftLine.ToPoint, 0.05) Then leftToIsCorner = False
                        If rightFromIsCorner AndAlso otherWall.IsPointInside(w.RightLine.FromPoint, 0.05) Then rightFromIsCorner = False
                        If rightToIsCorner AndAlso otherWall.IsPointInside(w.RightLine.ToPoint, 0.05) Then rightToIsCorner = False

                        '------ Corners
                        Dim p As Point = Nothing

                        ' p is filled by Intersects and reused for each test. Each hit is added as
                        ' a new aPoint with no owning element.
                        If w.LeftLine.Intersects(otherWall.LeftLine, p, True) Then
                            retList.Add(New aPoint(p, Nothing, aPoint.PointType.WallIntersectionPoint))
                        End If
                        If w.LeftLine.Intersects(otherWall.RightLine, p, True) Then
                            retList.Add(New aPoint(p, Nothing, aPoint.PointType.WallIntersectionPoint))
                        End If
                        If w.RightLine.Intersects(otherWall.LeftLine, p, True) Then
                            retList.Add(New aPoint(p, Nothing, aPoint.PointType.WallIntersectionPoint))
                        End If
                        If w.RightLine.Intersects(otherWall.RightLine, p, True) Then
                            retList.Add(New aPoint(p, Nothing, aPoint.PointType.WallIntersectionPoint))
                        End If

                    End If
                Next
                ' Ends that lie inside no other wall are added with the wall as their owner.
                If leftFromIsCorner = True Then retList.Add(New aPoint(w.LeftLine.FromPoint, w, aPoint.PointType.WallRightFromPoint))
                If leftToIsCorner = True Then retList.Add(New aPoint(w.LeftLine.ToPoint, w, aPoint.PointType.WallRightToPoint))
                If rightFromIsCorner = True Then retList.Add(New aPoint(w.RightLine.FromPoint, w, aPoint.PointType.WallRightFromPoint))
                If rightToIsCorner = True Then retList.Add(New aPoint(w.RightLine.ToPoint, w, aPoint.PointType.WallRightToPoint))

            Next

            Return retList
        End Function

        Private Sub RedrawDocument()
            document.Redraw(True)
        End Sub

        ''' <summary>
        ''' Called when the context menu is opening.
        ''' </summary>
        Protected Overrides Sub ContextMenu_Opening(sender As Object, e As CancelEventArgs)
            MyBase.ContextMenu_Opening(sender, e)
        End Sub

        Public Overrides Sub Action(cmd As String, arg As Object)
            ' Commands are matched case-insensitively. "roomdebug" and the before-undo and
            ' before-redo commands are accepted and do nothing, so they never reach the base
            ' class.
            Select Case cmd.ToLowerInvariant()
                Case "roomdebug"
                Case "updateflats"
                    InitializeToolset()
                Case "beforeundo", "beforeredo"
                Case "afterundo", "afterredo"
                    Reset()
                    ' The undone or redone change may alter the building the candidates came from,
                    ' so detection runs again. The snap points are not rebuilt here.
                    _PossibleRooms = (New RoomBoundaryDetector(Building, False)).DetectPossibleRooms().ToList()
                Case Else
                    MyBase.Action(cmd, arg)
            End Select
        End Sub

        Private Sub CheckRoomPolyline(p As Geometry.Polyline)
            ' Warns about the first segment shorter than 0.05 and then stops, so the user sees at
            ' most one message. The polyline itself is not changed.
            For Each l As Line In p.LineSegments
                If l.Length < 0.05 Then
                    Windows.Forms.MessageBox.Show(Strings("RoomPolylineCheckLengths"), Strings("RoomPolylineChecks"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit For
                End If
            Next
        End Sub

        Private Shared Function CycledColor(b As Building) As Color
            ' The index wraps around the five colours. With 7 rooms, 7 Mod 5 = 2 gives Yellow;
            ' with 0 rooms it gives Red.
            Dim index = b.Rooms.Count Mod CycleColors.Count
            Return CycleColors.Item(index)
        End Function

        ''' <summary>
        ''' The caller must pass list instances, since problems are added to them. The message is
        ''' always built, and the result is True only when all three lists stay empty.
        ''' </summary>
        Private Function PolylineIsValid(polyline As Geometry.Polyline, ByRef message As String, ByRef invalidPoints As List(Of Point), ByRef lineOverlaps As List(Of Line), ByRef roomOverlaps As List(Of Geometry.Polyline)) As Boolean

            Dim intersectedPoints As New List(Of Point)
            'Check for intersections or overlaps
            Dim lines = polyline.LineSegments
            For index1 = 0 To lines.Count - 1
                ' Each pair is checked once because index2 starts at index1. Crossings at one of
                ' the polyline's own vertices are ignored, so adjacent edges that meet at a shared
                ' corner, as on a square, are not reported.
                For index2 = index1 To lines.Count - 1
                    If index1 <> index2 Then
                        Dim l1 As Line = lines.Item(index1)
                        Dim l2 As Line = lines.Item(index2)
                        Dim p As Point = Nothing
                        If l1.Intersects(l2, p, True, Line.IntersectionType.NoExtend) Then
                            If Not Point.ListContainsSame(polyline.Points, p) Then
                                intersectedPoints.Add(p)
                                invalidPoints.Add(p)
                            End If
                        End If
                    End If
                Next

                ' Runs over every index2, so the overlap of a pair of segments is recorded once
                ' for each order of the pair.
                For index2 = 0 To lines.Count - 1
                    If index1 <> index2 Then

                        Dim l1 As Line = lines.Item(index1)
                        Dim l2 As Line = lines.Item(index2)
                        Dim Overlap = l1.GetOverlappingSegment(l2)
                        If Overlap IsNot Nothing Then
                            lineOverlaps.Add(Overlap)
                        End If
                    End If
                Next
            Next

            'Check room (isec)
            For Each r In Building.ActiveFloor.GetAllRooms
                Dim isec = r.Polyline.GetIntersection(polyline)
                If isec IsNot Nothing Then
                    isec.Tag = r
                    roomOverlaps.Add(isec)
                End If
            Next

            ' Starts with a heading, adds one line for each kind of problem found, and ends with a
            ' prompt to enter the room again.
            message = _Strings.LocalizedString("RoomPolyline_InvalidInput") & vbNewLine
            If invalidPoints.Count > 0 Then
                message &= "- " & _Strings.LocalizedString("RoomPolyline_LineSegmentsIntersect") & vbNewLine
            End If
            If lineOverlaps.Count > 0 Then
                message &= "- " & _Strings.LocalizedString("RoomPolyline_LineSegmentsOverlap") & vbNewLine
            End If
            If roomOverlaps.Count > 0 Then
                message &= "- " & _Strings.LocalizedString("RoomPolyline_RoomOverlap") & vbNewLine
            End If

            message &= _Strings.LocalizedString("RoomPolyline_EnterNew")

            Return lineOverlaps.Count <= 0 AndAlso invalidPoints.Count <= 0 AndAlso roomOverlaps.Count <= 0
        End Function

        Private Sub AddRoom()
            ' Nothing comes back when the license limit is reached or the outline is invalid. In
            ' those cases no command is raised and the toolset is not refreshed.
            Dim cmd = GetAddCommand()
            If cmd Is Nothing Then
                Return
            End If
            RaiseUndoableCommand(cmd)
            Reset()
            ' Refreshes the first ribbon tab after the room is added.
            RaiseUpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
        End Sub

        Protected Overridable Function GetAddCommand() As ArchElementCommand
            'check max rooms
            If Licensing.License.Instance.Restrictions.MaxRoomsPerProject < Building.Rooms.Count + 1 Then
                MsgBox(Strings("Msg_MaxRoomsPerProject", Licensing.License.Instance.Edition, Licensing.License.Instance.Restrictions.MaxRoomsPerProject.ToString), MsgBoxStyle.Exclamation)
                Return Nothing
            End If

            ' get the polyline clockwise oriented
            Dim l As New List(Of Point)
            ' The check runs on a copy of the clicked points with Z set to 0, so it compares
            ' positions in plan only.
            For Each o In _Points
                Dim p As Point = New Point(o)
                p.Z = 0.0
                l.Add(p)
            Next
            Dim polyline As New Geometry.Polyline(l, False)
            polyline.IsClosed = True
            Dim message = ""

            Dim invalidPoints As New List(Of Point)
            Dim lineOverlaps As New List(Of Line)
            Dim roomOverlaps As New List(Of Geometry.Polyline)
            ' Reset clears the input before the dialog shows the problems, so the user starts a
            ' new outline afterwards.
            If Not (PolylineIsValid(polyline, message, invalidPoints, lineOverlaps, roomOverlaps)) Then
                Reset()
                Dim frm = New UI.frmRoomPolylineInvalidPoints(_Strings.LocalizedString("RoomPolyline_Invalid"), message, polyline, invalidPoints, lineOverlaps, roomOverlaps)
                frm.ShowDialog()

                Return Nothing
            End If

            ' The stored outline is rebuilt from _Points with the elevation from GetRoomElevation
            ' as Z, in the building's length unit. RemoveSameLinePoints is then applied with
            ' tolerance 0.001.
            Dim roomPolyline As New Geometry.Polyline
            roomPolyline.IsClosed = True

            Dim e = GetRoomElevation(polyline)
            For Each p In _Points
                roomPolyline.Vertexes.Add(New Vertex(p.X, p.Y, e, 0, Building.LengthUnit))
            Next
            roomPolyline.RemoveSameLinePoints(0.001, False)

            Dim roomName As String = Building.GetNewRoomName
            Dim R As New Room(roomName, Floor, roomPolyline)
            If Building.ActiveFlat IsNot Nothing Then
                R.Flat = Building.ActiveFlat
            End If
            ' The colour, text height and transparency come from the toolset controls looked up by
            ' key.
            R.Color = CType(Toolset.GetTool("RoomColor"), PopupColorPicker).SelectedColor
            R.TextHeight = CType(Toolset.GetTool("RoomTextHeight"), WindowsForms.Toolsets.NumericUpDown).Value
            R.Transparency = CType(Toolset.GetTool("RoomTransparency"), WindowsForms.Toolsets.NumericUpDown).Value
            R.UpdateGeometry()
            ' The label is centred roughly on the room. With TextHeight 0.2 and a six-character
            ' name, the width is 0.2·0.8·10 = 1.6, because at least 10 characters are assumed, and
            ' the height is 0.2·4.8 = 0.96. The point is the centre moved 0.8 along angle π and
            ' then 0.48 along −π/2.
            Dim textWidth = R.TextHeight * 0.8 * System.Math.Max(R.Name.Length, 10)
            Dim textHeight = R.TextHeight * 4.8
            R.TextPoint = R.Polyline.Center.Polar(System.Math.PI, textWidth / 2).Polar(-System.Math.PI / 2, textHeight / 2)
            ' The update above built the legend box before TextPoint was set: rebuilt at the label.
            R.UpdateGeometry()
            ' Assigns the active flat once more after the geometry updates, including Nothing when
            ' no flat is active.
            R.Flat = Building.ActiveFlat

            Dim changes As New List(Of UndoableChange)
            ' The only change recorded for the command is adding R to Building.Rooms. Undoing the
            ' command acts on this entry.
            changes.Add(UndoableChange.AddToList(R, Building.Rooms))

            Dim command = New AddElementsCommand(changes, Strings("AddRoom_") & R.Name)

            ' extraTools gets the new room and the same changes list after the command has been
            ' built with it.
            extraTools.GetAugmentedObject(R, changes)
            Return command

        End Function

        Private Function GetRoomElevation(polyline As Geometry.Polyline) As Double
            ' Candidate slabs are those on the active floor with Elevation below 1.5 whose outer
            ' outline intersects the room outline within 0.01.
            Dim possibleSlabs = project.Building.Elements.OfType(Of Slab).Where(Function(s As Slab) s.Elevation < 1.5).Where(Function(s As Slab) CBool(s.Floor Is Building.ActiveFloor)).Where(Function(s As Slab) s.OuterPolyline.GetIntersections(polyline, True, 0.01).Any).ToList()
            If Not possibleSlabs.Any Then
                Return 0
            End If

            ' The room sits on top of the first matching slab. With elevation 0 and thickness 0.2
            ' it is at 0.2, and with no match it is at 0.
            Return possibleSlabs.First.Elevation + possibleSlabs.First.Thickness
        End Function

        ''' <summary>
        '''  Called when a tool is changed..
        ''' </summary>
        Public Overrides Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs)
            ' The base class handles the key first. A key whose value is Nothing ends the method
            ' here, and UpdateExtraTools is then not called either.
            MyBase.UpdateMyToolset(toolkey, e)

            Dim value = Toolset.GetToolValue(toolkey, e)
            If value Is Nothing Then
                Exit Sub
            End If

            Dim refresh = False
            Select Case toolkey.ToLowerInvariant()
                Case "roomcolor"
                Case "autodetectrooms"
                    ' Toggled rather than set from value, so the flag depends on staying in step
                    ' with the button's checked state.
                    _AutoDetectRooms = Not _AutoDetectRooms
                Case "comboflats"
                    ' The chosen flat becomes the building's active flat, which GetAddCommand
                    ' assigns to new rooms.
                    Building.ActiveFlat = CType(value, Flat)
                Case Else

            End Select

            If refresh Then
                Dim newTool = CType(Toolset.GetTool("RoomCreateMode"), PopupMenu)
                With CType(Toolset.GetTool(toolkey), OptionButton)
                    newTool.IconLarge = .IconLarge
                    newTool.IconSmall = .IconSmall
                    newTool.Tooltip = .Tooltip
                    newTool.Caption = .Caption
                End With

                RaiseUpdateVisualisedToolset(newTool, False)
            End If

            ' A hook for subclasses, called after the shared keys are handled.
            UpdateExtraTools(toolkey, e)

        End Sub

        Public ReadOnly Property AutoDetectRooms As Boolean
            Get
                Return _AutoDetectRooms
            End Get
        End Property

        Protected Overridable Sub UpdateExtraTools(toolkey As String, e As ToolStateChangedEventArgs)

            ' no implementation

        End Sub

        Public Overrides Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean)
            MyBase.MouseUp(e, cancel)
            ' Pan and zoom actions add no points, nor does a click the base class cancelled (the
            ' right click that opens the context menu, or the click that closes it).
            If ViewAction OrElse cancel Then Exit Sub
            ' The point is already snapped by GetCurrentPoint.
            Dim p = CType(GetCurrentPoint(), aPoint)
            If _AutoDetectRooms Then

                Dim selectedPossibleRoom As Tuple(Of Polygon, Polygon) = Nothing
                ' A click inside a candidate's B area replaces any partly drawn outline with A's
                ' points and creates the room at once.
                For Each possibleRoom In _PossibleRooms
                    If possibleRoom.B.Includes(p) Then
                        _Points.Clear()
                        For Each pp As Point In possibleRoom.A.Points
                            _Points.Add(New aPoint(pp))
                        Next

                        selectedPossibleRoom = possibleRoom

                        AddRoom()
                    End If
                Next

                If selectedPossibleRoom IsNot Nothing Then
                    ' The used candidate is removed, so it cannot be picked again before the next
                    ' detection.
                    _PossibleRooms.Remove(selectedPossibleRoom)
                    Return
                End If

            End If

            ' Clicking the first point again closes an outline of at least three points. The
            ' closing point itself is not added.
            If _Points.Count > 2 AndAlso p = _Points(0) Then
                AddRoom()
                Return
            End If

            _Points.Add(p)
        End Sub


        Protected Overrides Function GetActionDrawFigures(pt As aPoint) As List(Of vdFigure)
            Dim l As New List(Of vdFigure)
            ' While the cursor is over a candidate, this preview is returned on its own, without
            ' the in-progress outline or snap markers.
            If _AutoDetectRooms Then

                For Each possibleRoom In _PossibleRooms
                    If possibleRoom.B.Includes(pt) Then

                        ' The square cursor shows that a click will create a room from this
                        ' candidate.
                        SetCursor(CursorType.SquareOutline)

                        ' The candidate outline is filled with the colour and transparency
                        ' currently set in the toolset, as the new room would be.
                        Dim vdPolylineFill = possibleRoom.A.ToVdPolyline(document, , , Geometry.Polyline.ClosedFlagArgument.Closed)
                        vdPolylineFill.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
                        vdPolylineFill.HatchProperties.FillColor.AlphaBlending = Global.VelmeMex.Drawings.General.TransparencyToAlpha(CDbl(CType(Toolset.GetTool("RoomTransparency"), WindowsForms.Toolsets.NumericUpDown).Value))
                        vdPolylineFill.HatchProperties.FillColor.SystemColor = CType(Toolset.GetTool("RoomColor"), PopupColorPicker).SelectedColor
                        l.Add(vdPolylineFill)

                        ' The other candidates are drawn in grey 200,200,200 with alpha 50 on both
                        ' pen and fill, so they show faintly beside the highlighted one.
                        Dim t As Integer = 200
                        Dim alpha As Byte = 50
                        For Each otherPossibleRoom In _PossibleRooms
                            If Not otherPossibleRoom.Equals(possibleRoom) Then
                                Dim vdPolylineEmpty = otherPossibleRoom.B.ToVdPolyline(document, Color.FromArgb(t, t, t), , , Color.FromArgb(t, t, t))
                                vdPolylineEmpty.PenColor.AlphaBlending = alpha
                                vdPolylineEmpty.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
                                vdPolylineEmpty.HatchProperties.FillColor.AlphaBlending = alpha
                                vdPolylineEmpty.HatchProperties.FillColor.SystemColor = Color.FromArgb(t, t, t)
                                l.Add(vdPolylineEmpty)
                            End If
                        Next

                        Return l
                    End If
                Next

            End If

            ' No candidate is under the cursor, so the cursor goes back to its default and the
            ' normal drawing preview follows.
            SetCursor()

            l.AddRange(GetPolylineFigures(pt))

            ' A snap marker is shown when the point belongs to an element or is a wall-line
            ' intersection, which has no owning element.
            If pt.TopMostElement IsNot Nothing Then
                l.AddRange(Sketches.ActionDrawFigures.GetSnapToPointFigures(document, pt.TogPoint))
            End If

            If pt.Type = aPoint.PointType.WallIntersectionPoint Then
                l.AddRange(Sketches.ActionDrawFigures.GetSnapToPointFigures(document, pt.TogPoint))
            End If

            Return l
        End Function

        ''' <summary>
        ''' Gets the current point.
        ''' </summary>
        Public Overrides Function GetCurrentPoint() As aPoint
            Dim currentPoint = MyBase.GetCurrentPoint()
            ' When the base class gives no point, no snapping is tried.
            If currentPoint Is Nothing Then Return currentPoint

            Dim view = document.ActiveLayOut.ActiveAction
            ' The threshold is converted from pixels to drawing units, so the snap radius stays
            ' the same on screen at any zoom. For example, 10 px at 0.02 units per pixel gives 0.2
            ' units.
            Dim proximityThreshold = Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize

            Dim closePoints = _SnapPoints.Where(
                    Function(p) p.Distance2D(currentPoint) < proximityThreshold).ToList()
            ' A close snap point replaces the cursor point. Sorting by type decides which one wins
            ' when several are in range.
            If closePoints.Count > 0 Then
                closePoints.Sort(New aPoint.TypeComparer)
                Return closePoints(0)
            End If

            ' When no snap point is close, PolylineSnap gets the raw point and the same threshold
            ' before the point is returned.
            PolylineSnap(currentPoint, proximityThreshold, True, True)

            Return currentPoint

        End Function

        Public Overloads Shared Function ToolStrings(key As String, ParamArray params As String()) As String
            ' The shared table is created on the first call, with the language current at that
            ' time, and is not reloaded afterwards.
            If _ToolStrings Is Nothing Then _ToolStrings = New Localization.LocalizedStrings("Architectural\RoomTool_" & Applications.Application.Current.Language)
            Return _ToolStrings.LocalizedString(key, params)
        End Function

        Private Shared _ToolStrings As Localization.LocalizedStrings

#Region "Move elements"

        Public Shared Function GetMoveChanges(fromPoint As aPoint, currentPoint As aPoint, room As Room) As List(Of UndoableChange)
            ' The way the room moves depends on where the drag started; see GetMovingPointCase.
            Dim movingCase As MovingPointCase = GetMovingPointCase(fromPoint, currentPoint, room)
            If movingCase = MovingPointCase.InPolyline Then
                ' Dragging inside the room moves the outline and the label by the same
                ' displacement.
                Return GeometryUtil.GetMovePolylineChanges(room.Polyline, fromPoint, currentPoint).Concat(
                    GeometryUtil.GetModifyPointChanges(room.TextPoint, room.TextPoint.GetDisplaced(fromPoint, currentPoint))).ToList
            ElseIf movingCase = MovingPointCase.PolylineVertex Then
                ' Only the vertex that equals fromPoint in 2D is moved, to currentPoint.
                Dim v = room.Polyline.Vertexes.First(Function(vertex) vertex.Equals2D(fromPoint))
                Return GeometryUtil.GetMoveVertexChanges(v, currentPoint).ToList
            ElseIf (movingCase = MovingPointCase.InLegend) Or (movingCase = MovingPointCase.TextPoint) Then
                ' Dragging the label or its legend box moves only TextPoint.
                Return GeometryUtil.GetModifyPointChanges(room.TextPoint, room.TextPoint.GetDisplaced(fromPoint, currentPoint)).ToList
            Else
                Return New List(Of UndoableChange)
            End If
        End Function

        Public Shared Function GetMovePreview(vd As vdFramedControl, downPoint As aPoint, currentPoint As aPoint, room As Room) As List(Of vdFigure)
            ' The case is worked out the same way as in GetMoveChanges, so the preview and the
            ' applied changes treat the drag alike.
            Dim movingCase As MovingPointCase = GetMovingPointCase(downPoint, currentPoint, room)

            Dim polylinePreviews = GetPolylinePreview(movingCase, vd, downPoint, currentPoint, room)
            Dim legendPreview = GetLegendPreview(movingCase, vd, downPoint, currentPoint, room)

            Return polylinePreviews.Concat(
                New vdFigure() {legendPreview}).ToList
        End Function

        ''' <summary>
        ''' Gets the MovingPointCase.
        ''' </summary>
        Private Shared Function GetMovingPointCase(downPoint As aPoint, currentPoint As aPoint, room As Room) As MovingPointCase
            ' The order of the checks matters. A vertex wins over the text point, the exact text
            ' point wins over the legend box, and any other start point, even one outside the
            ' room, moves the whole room.
            If room.Polyline.Vertexes.Any(Function(v) v.Equals2D(downPoint)) Then
                Return MovingPointCase.PolylineVertex
            ElseIf downPoint.Equals2D(room.TextPoint) Then
                Return MovingPointCase.TextPoint
            ElseIf room.LegendBoundingBox.Includes(downPoint) Then
                Return MovingPointCase.InLegend
            Else
                Return MovingPointCase.InPolyline
            End If
        End Function

        ''' <summary>
        ''' Gets the polyline preview.
        ''' </summary>
        Private Shared Function GetPolylinePreview(movingPointCase As MovingPointCase, vd As vdFramedControl, downPoint As aPoint, currentPoint As aPoint, room As Room) As List(Of vdFigure)
            Dim retList As New List(Of vdFigure)
            If movingPointCase = MovingPointCase.PolylineVertex Then
                'Snap to walls
                Dim s As New PointSnapper(room.Floor.Building, vd.BaseControl.ActiveDocument, PointSnapper.Options.IfNoPointSnaps_ReturnUnsnappedPoint)

                ' The snapper returns the unsnapped point when nothing is hit. Only a SnappedPoint
                ' result replaces currentPoint in this preview and adds a snap marker.
                Dim p = s.TrySnapToWalls(PointSnapper.ArchitectualElementSnapOptions.SnapToVertexesAndEdges, Nothing).Go
                If TypeOf p Is SnappedPoint Then
                    currentPoint = New aPoint(s.TrySnapToWalls(PointSnapper.ArchitectualElementSnapOptions.SnapToVertexesAndEdges, Nothing).Go)
                    retList.AddRange(Sketches.ActionDrawFigures.GetSnapToPointFigures(vd.BaseControl.ActiveDocument, currentPoint.TogPoint))
                End If

                Dim movingVertex = room.Polyline.Vertexes.First(Function(v) v.Equals2D(downPoint))
                Dim index = room.Polyline.Vertexes.IndexOf(movingVertex)
                ' Keeps the vertex order while swapping in the moved vertex. For [A,B,C,D] with B
                ' moving, index 1 gives [A,C,D], and the insert gives [A,B',C,D].
                Dim newVertexList = room.Polyline.Vertexes.Except({movingVertex}).ToList()
                newVertexList.Insert(index, New Vertex(currentPoint))
                retList.Add(New Geometry.Polyline(newVertexList, True).ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Red))

                Return retList
            ElseIf movingPointCase = MovingPointCase.InPolyline Then
                ' The preview draws the result of Copy() displaced from downPoint to currentPoint,
                ' in red.
                Return {room.Polyline.Copy().Displaced(downPoint, currentPoint).ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Red)}.Cast(Of vdFigure).ToList()
            Else
                ' For label and legend drags the outline is shown unchanged.
                Return {room.Polyline.ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Red)}.Cast(Of vdFigure).ToList()
            End If
        End Function

        ''' <summary>
        ''' Gets the legend preview.
        ''' </summary>
        Private Shared Function GetLegendPreview(movingPointCase As MovingPointCase, vd As vdFramedControl, downPoint As aPoint, currentPoint As aPoint, room As Room) As vdFigure
            Dim pt As Point = room.TextPoint.Copy()
            ' The label moves in every case except a vertex drag.
            If {MovingPointCase.InPolyline, MovingPointCase.TextPoint, MovingPointCase.InLegend}.Contains(movingPointCase) Then
                pt = pt.GetDisplaced(downPoint, currentPoint)
            End If

            ' Depending on the current application's Id, the preview is either a rectangle with
            ' the legend box's size placed at pt or the room name drawn as red text.
            If Applications.Application.Current.Id = 22 Then
                Return New Geometry.Polyline(pt, room.LegendBoundingBox.Width, room.LegendBoundingBox.Height).ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Red)
            Else
                Dim t As New vdText(vd.BaseControl.ActiveDocument, room.Name, pt.TogPoint, room.TextHeight)
                t.HorJustify = CType(6, VdConstHorJust)
                t.VerJustify = CType(8, VdConstVerJust)
                t.PenColor.SystemColor = Color.Red
                Return t
            End If
        End Function

        Public Enum MovingPointCase
            ''' <summary>
            ''' Produced only by GetMovingPointCase, which checks the cases in a fixed order.
            ''' </summary>
            PolylineVertex
            TextPoint
            InPolyline
            InLegend
        End Enum

#End Region

        ''' <summary> 
        ''' Gets the changes for a button clicked in the property grid.
        ''' </summary> 
        ''' <param name="pg">A XPropertyGrid</param>
        ''' <param name="propertyPath">In this case the property path is only the first part of the complete path.</param>
        ''' <param name="room">The room.</param> 
        ''' <returns>The list of changes.</returns>
        Public Shared Function PropertyGridButtonClicked(pg As XPropertyGrid, propertyPath As String, room As Room) As List(Of UndoableChange)
            ' The path is matched case-insensitively by substring, and "height" is tested first. A
            ' path that contains both words therefore gets the height changes, which include a
            ' volume change anyway.
            Dim changes As New List(Of UndoableChange)

            If propertyPath.ToLowerInvariant().Contains("height") Then
                Dim heightChanges = GetResetHeightChanges(room)
                changes.AddRange(heightChanges)
            ElseIf propertyPath.ToLowerInvariant().Contains("volume") Then
                Dim volumeChange = GetRecalculatedVolumeChange(room)
                changes.Add(volumeChange)
            End If
            Return changes

        End Function

        Public Shared Function RecalculateVolume(room As Room) As Double
            ' Gives the recalculated value without applying the change to the room.
            Return CType(GetRecalculatedVolumeChange(room).NewValue, Double)
        End Function

        Public Shared Function GetRecalculatedVolumeChange(room As Room, Optional roomHeight As Double? = Nothing) As UndoableChange
            ' Volume is height times area. With height 2.5 and area 12 it is 30, plus the roof's
            ' extra volume when a roof was found that has no base.
            Dim roof As Roof = GetRoof(room)

            ' roomHeight lets a caller compute the volume for a height that has not been applied
            ' yet, as GetResetHeightChanges does.
            If roomHeight Is Nothing Then roomHeight = room.Height
            If roof IsNot Nothing AndAlso Not roof.HasBase Then
                Return New UndoableChange(room, "Volume", CType(roomHeight, Double) * room.Area + (New RoomUpdater(roof).GetExtraVolume(room)))
            Else
                Return New UndoableChange(room, "Volume", CType(roomHeight, Double) * room.Area)
            End If
        End Function

        ''' <summary>
        ''' Gets the roof.
        ''' </summary>
        Private Shared Function GetRoof(room As Room) As Roof
            ' Takes the first roof on the room's floor whose offset outline intersects the room
            ' outline. When there is none the result is Nothing, and the volume is height times
            ' area.
            Return room.Building.Elements.OfType(Of Roof).FirstOrDefault(Function(r As Roof) CBool(r.Floor Is room.Floor) AndAlso room.Polyline.Intersects(r.OffsetPolyline, False))
        End Function

        ''' <summary>
        ''' Gets the ResetHeightChanges property.
        ''' </summary>
        Public Shared Function GetResetHeightChanges(room As Room) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            ' Both changes use the floor's net height, so the new height and the volume stay
            ' consistent within one undoable step.
            changes.Add(New UndoableChange(room, "Height", room.Floor.NetHeight))
            changes.Add(GetRecalculatedVolumeChange(room, room.Floor.NetHeight))
            Return changes
        End Function

        ''' <summary>
        ''' Gets the Changes property.
        ''' </summary>
        Public Shared Function GetChanges(Toolset As Toolset, toolkey As String, e As ToolStateChangedEventArgs, Room As Room) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            ' Each known key becomes one change with the new value and the room's current value.
            ' Other keys give an empty list.
            Dim value = Toolset.GetToolValue(toolkey, e)
            Select Case toolkey.ToLowerInvariant()
                Case "roomcolor"
                    changes.Add(New UndoableChange(Room, "Color", value, Room.Color))
                Case "roomname"
                    changes.Add(New UndoableChange(Room, "Name", value, Room.Name))
                Case "roomtextheight"
                    changes.Add(New UndoableChange(Room, "TextHeight", value, Room.TextHeight))
                Case "roomtextrotation"
                    changes.Add(New UndoableChange(Room, "TextRotation", value, Room.TextRotation))
                Case "roomtransparency"
                    changes.Add(New UndoableChange(Room, "Transparency", value, Room.Transparency))

                Case Else
            End Select
            Return changes
        End Function

        Public Overrides ReadOnly Property TypeOfElementsCreated As Type
            Get
                ' Tells callers that this tool creates Room elements.
                Return GetType(Room)
            End Get
        End Property

        Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent

    End Class
End Namespace
