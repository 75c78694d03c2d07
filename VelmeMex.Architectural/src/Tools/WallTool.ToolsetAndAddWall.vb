' Lets the user draw walls and keeps the wall ribbon toolset in step with the current tool state.
' UpdateMyToolset and Action take ribbon and menu input. They set the drawing mode (_Mode), the
' side of the wall that clicked points mark (_PointsMode), the construction type and the contact
' type, and they mirror chosen option buttons onto their popup menus. MouseUp collects snapped
' points in _Points; at two points AddWall has GetAddWallCommand build one AddElementsCommand and
' raises it as an undoable command. That command covers point ordering, links to neighbouring
' walls, elevation and height taken from slabs and beams, extra parts and resketches of affected
' walls. In continuous mode the end point is stored again, tagged with LastAddedWall, so the next
' wall starts where the last one ended.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Projects
Imports VelmeMex.Serialization
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Toolsets


Namespace Tools
Partial Public Class WallTool
    Implements ITool
    Implements IToolWithConstructionTypesGallery



    ''' <summary>
    ''' Backed by the building's DefaultValues rather than a tool field, so the chosen contact type
    ''' stays on the building and is passed to each new Wall in GetAddWallCommand.
    ''' </summary>
    Private Property WallContactType As Wall.WallContactType
        Get
            Return _Building.DefaultValues.WallContactType
        End Get
        Set(value As Wall.WallContactType)
            _Building.DefaultValues.WallContactType = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a toolset for an existing wall from _Toolset: it hides the creation-mode and
    ''' point-mode popups, shows the wall's construction type in the gallery and uses its name as
    ''' the group caption.
    ''' </summary>
    Public Function SelectedWallToolset(Wall As Wall) As Toolset
        Dim wallToolset As New Toolset(_Toolset)
        wallToolset.GetTool("WallCreateMode").Visible = False
        wallToolset.GetTool("PointsMode").Visible = False
        Dim t As PopupGallery = wallToolset.GetTool("WallConstructionTypes")
        t.Value = Wall.ConstructionType
        wallToolset.GetGroup("GroupWall").Caption = Wall.Name
        Return wallToolset
    End Function
    ''' <summary>
    ''' Takes the toolset and makes it visible
    ''' </summary>
    ReadOnly Property Toolset As Toolset Implements ITool.Toolset
        Get
            ' Both popups are set visible on every read, which reverses any hiding done by
            ' SelectedWallToolset.
            _Toolset.GetTool("WallCreateMode").Visible = True
            _Toolset.GetTool("PointsMode").Visible = True
            Return _Toolset
        End Get
    End Property

    ''' <summary>
    ''' The toolset records the new state before its value is read; a Nothing value ends handling,
    ''' so no mode or popup changes happen for it.
    ''' </summary>
    Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
        Toolset.UpdateToolState(toolkey, e)
        Dim o = Toolset.GetToolValue(toolkey, e)
        If o Is Nothing Then Exit Sub

        Dim updateCreateWallMode As Boolean = False
        Dim updatePointsMode As Boolean = False

        ' The key is lowercased, so every case label must be lowercase; mixed-case literals are
        ' lowercased in place with ToLowerInvariant.
        Select Case toolkey.ToLowerInvariant
            Case "wallheight"
                ' Αν έγινε μικρότερο το ύψος τότε και το url που δίνεται στη γείωση πρέπει να είναι μικρότερο
                Dim hei As Decimal = DirectCast(_Toolset.GetTool("WallHeight"), NumericUpDown).Value
                Dim inL As NumericUpDown = _Toolset.GetTool("WallGroundLeft")
                Dim inR As NumericUpDown = _Toolset.GetTool("WallGroundRight")
                ' The values are clamped before Max is lowered. Example: height 3.0 with left
                ' ground 3.5 gives left value 3.0 and Max 3.0, while right ground 1.0 stays 1.0.
                If inL.Value > hei Then inL.Value = hei
                If inR.Value > hei Then inR.Value = hei
                inL.Max = hei
                inR.Max = hei

                ' Raised once per changed control so the shown ribbon picks up the new values and
                ' limits.
                RaiseEvent UpdateVisualisedToolset(inL, False)
                RaiseEvent UpdateVisualisedToolset(inR, False)

            Case "wallelevation"
                ' Ενημέρωσε τη γείωση
                Dim gnd = GetDefaultWallGroundDepth()
                Dim inL As NumericUpDown = _Toolset.GetTool("WallGroundLeft")
                Dim inR As NumericUpDown = _Toolset.GetTool("WallGroundRight")
                inL.Value = gnd
                inR.Value = gnd
                RaiseEvent UpdateVisualisedToolset(inL, False)
                RaiseEvent UpdateVisualisedToolset(inR, False)

            ' Accepted key with no handling here beyond the state update at the top of the method.
            Case "AddWallThermalBridges".ToLowerInvariant


            ' _PointsMode decides which wall edge the clicked points lie on; DetermineWallPoints,
            ' GetConnectionChanges and StorePointForNextIteration all read it.
            Case "wallmoderight"
                _PointsMode = Wall.PointModes.Right
                updatePointsMode = True
            Case "wallmodeleft"
                _PointsMode = Wall.PointModes.Left
                updatePointsMode = True
            Case "wallmodemiddle"
                _PointsMode = Wall.PointModes.Middle
                updatePointsMode = True
            ' Each mode key sets _Mode and flags the WallCreateMode popup for refresh after the
            ' Select.
            Case "CreateWallOneByOne".ToLowerInvariant
                _Mode = WallToolMode.CreateWall_OneByOne
                updateCreateWallMode = True
            Case "CreateWallContinuous".ToLowerInvariant
                _Mode = WallToolMode.CreateWall_Continuous
                updateCreateWallMode = True
            Case "CreateWallFromPolyline".ToLowerInvariant
                _Mode = WallToolMode.CreateWall_FromPolyline
                updateCreateWallMode = True
            Case "breakwallconnections"
                _Mode = WallToolMode.BreakConnections
                updateCreateWallMode = True
            Case "cutwall"
                _Mode = WallToolMode.CutWall
                updateCreateWallMode = True

            Case "wallconstructiontypes"
                RedrawDocument("UpdatemyToolset - Constructiontype")
                ConstructionType = o
                ' Only two U-max categories change the contact type: external wall gives exterior
                ' air, and wall to unheated space gives interior; any other category leaves the
                ' current contact type as it is.
                Select Case ConstructionType.UmaxCategory
                    Case ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max
                        WallContactType = Wall.WallContactType.ExteriorAir
                    Case ConstructionType.UMaxRestrictionsCategory.WallToUnHeatedSpace_UTU_max
                        WallContactType = Wall.WallContactType.Interior
                End Select
            Case "wallcreatemode"
                ' The popup's own value is taken directly as a WallToolMode number.
                _Mode = CInt(o)
            Case "walltypesimple"
                ' Copies icon, caption and tooltip of the chosen option onto the WallType popup so
                ' the closed menu shows the current choice.
                Dim m = _Toolset.GetTool(Of PopupMenu)("WallType")
                Dim s = _Toolset.GetTool(Of OptionButton)("WallTypeSimple")
                m.IconLarge = s.IconLarge
                m.Caption = s.Caption
                m.Tooltip = s.Tooltip
                RaiseEvent UpdateVisualisedToolset(m, False)
            Case "walltypecomposite"
                Dim m = _Toolset.GetTool(Of PopupMenu)("WallType")
                Dim c = _Toolset.GetTool(Of OptionButton)("WallTypeComposite")
                m.IconLarge = c.IconLarge
                m.Caption = c.Caption
                m.Tooltip = c.Tooltip
                RaiseEvent UpdateVisualisedToolset(m, False)
        End Select

        ' Works because every key that sets this flag is itself the key of an option button, so
        ' GetTool(toolkey) finds the button to copy from.
        If updateCreateWallMode Then
            Dim Popup As PopupMenu = Toolset.GetTool("WallCreateMode")
            Dim ob As OptionButton = Toolset.GetTool(toolkey)
            Popup.IconLarge = ob.IconLarge
            Popup.IconSmall = ob.IconSmall
            Popup.Tooltip = ob.Tooltip
            Popup.Caption = ob.Caption
            RaiseEvent UpdateVisualisedToolset(Popup, False)
        End If

        If updatePointsMode Then
            Dim Popup As PopupMenu = Toolset.GetTool("PointsMode")
            Dim ob As OptionButton = Toolset.GetTool(toolkey)
            Popup.IconLarge = ob.IconLarge
            Popup.IconSmall = ob.IconSmall
            Popup.Tooltip = ob.Tooltip
            Popup.Caption = ob.Caption
            RaiseEvent UpdateVisualisedToolset(Popup, False)
        End If

    End Sub


    ''' <summary>
    ''' Absolute height is the active floor elevation plus the wall's elevation offset; at or above
    ''' zero there is no ground depth, below zero the depth is its distance under zero. Example:
    ''' floor -3.0 and offset 0.5 give -2.5, so depth 2.5.
    ''' </summary>
    Private Function GetDefaultWallGroundDepth() As Decimal
        Dim elevation As Decimal = DirectCast(_Toolset.GetTool("WallElevation"), NumericUpDown).Value

        Dim _currentZ = _Building.ActiveFloor.Elevation + Convert.ToDouble(elevation)
        If _currentZ >= 0 Then Return 0 Else Return Math.Abs(_currentZ)
    End Function

    ''' <summary>
    ''' Handles commands from menus, dialogs and the undo system; keys are compared lowercased, as
    ''' in UpdateMyToolset.
    ''' </summary>
    Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
        Select Case cmd.ToLowerInvariant
            ' Accepted with no handling here.
            Case "EditGroundSettings".ToLowerInvariant

            Case "WallSelectConcretePercentage".ToLowerInvariant
                ' The dialog opens with the current values; only OK stores the new percentage and
                ' type and refreshes the button caption, and the form is disposed on both
                ' outcomes.
                Dim frm As New frmSelectConcretePercentage(_Building, concretePercentage, concretePercentageConstructionType)
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    concretePercentage = frm.ConcretePercentage
                    concretePercentageConstructionType = frm.ConcreteConstructionType

                    'Update Caption of Button
                    Dim b = _Toolset.GetTool(Of Button)("WallSelectConcretePercentage")
                    b.Caption = GetConcretePercentageButtonText()
                    RaiseEvent UpdateVisualisedToolset(b, False)
                End If
                frm.Dispose()
            Case "EditCompositeWallSettings".ToLowerInvariant
                Dim frm As New UI.frmCompositeWallSettings(_Building)
                frm.ShowDialog()
                frm.Dispose()
            ' Nothing is done before undo or redo; after them, and after a floor change, ResetTool
            ' runs so drawing starts again against the updated model.
            Case "beforeundo", "beforeredo"

            Case "afterundo", "afterredo"
                ResetTool()
            Case "wallconstructiontype", "editwallcontypes"
                Dim theCommand As Command = Nothing
                ' SelectConstructionType can hand back a Command through the ByRef theCommand; a
                ' non-null result becomes the building default and sets the contact type by the
                ' same U-max rule as the gallery case.
                Dim c = SelectConstructionType(_Building, ConstructionType, _ToolProperties.SimpleConstructionAndOpeningTypes, _units, _language, theCommand)
                If c IsNot Nothing Then
                    _Building.DefaultValues.WallConstructionType = c
                    Select Case c.UmaxCategory
                        Case ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max
                            WallContactType = Wall.WallContactType.ExteriorAir
                        Case ConstructionType.UMaxRestrictionsCategory.WallToUnHeatedSpace_UTU_max
                            WallContactType = Wall.WallContactType.Interior
                    End Select
                    ' The command is raised only when one was produced; the default type and
                    ' contact type are set directly on the building either way.
                    If theCommand IsNot Nothing Then RaiseEvent UndoableCommand(theCommand)
                    RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs.Item(0), True)
                End If
            Case "floorchanged"
                ResetTool()
                RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs.Item(0), True)
        End Select
    End Sub

    ''' <summary>
    ''' Orders the two clicked points into the new wall's start and end. In Left and Middle modes
    ''' they are swapped when p1 is an existing wall's From point or p2 its To point on the active
    ''' floor, so the new wall ends at that wall's start. Right mode tests the mirrored point types.
    ''' Any other mode leaves both ByRef arguments unchanged.
    ''' </summary>
    Private Sub DetermineWallPoints(p1 As aPoint, p2 As aPoint, ByRef FromPoint As aPoint, ByRef ToPoint As aPoint)
        Select Case _PointsMode
            Case Wall.PointModes.Left
                If (p1.Type = aPoint.PointType.WallLeftFromPoint AndAlso CType(p1.TopMostElement, Wall).Floor Is _Building.ActiveFloor) _
                   Or (p2.Type = aPoint.PointType.WallLeftToPoint AndAlso CType(p2.TopMostElement, Wall).Floor Is _Building.ActiveFloor) Then
                    FromPoint = p2
                    ToPoint = p1
                Else
                    FromPoint = p1
                    ToPoint = p2
                End If

            Case Wall.PointModes.Right
                If (p1.Type = aPoint.PointType.WallRightToPoint AndAlso CType(p1.TopMostElement, Wall).Floor Is _Building.ActiveFloor) _
                   Or (p2.Type = aPoint.PointType.WallRightFromPoint AndAlso CType(p2.TopMostElement, Wall).Floor Is _Building.ActiveFloor) Then
                    FromPoint = p2
                    ToPoint = p1
                Else
                    FromPoint = p1
                    ToPoint = p2
                End If

            Case Wall.PointModes.Middle
                If (p1.Type = aPoint.PointType.WallMiddleFromPoint AndAlso CType(p1.TopMostElement, Wall).Floor Is _Building.ActiveFloor) _
                   Or (p2.Type = aPoint.PointType.WallMiddleToPoint AndAlso CType(p2.TopMostElement, Wall).Floor Is _Building.ActiveFloor) Then
                    FromPoint = p2
                    ToPoint = p1
                Else
                    FromPoint = p1
                    ToPoint = p2
                End If
        End Select

    End Sub


    ''' <summary>
    ''' Links the new wall to an existing wall at either end. This happens only when four conditions
    ''' hold: the existing wall has that side free; the point is an end point on the same edge as
    ''' PointsMode; and the existing wall's construction type is the very same instance as the
    ''' building default. The new wall is set directly because it is not yet in the model; the
    ''' existing wall's side is changed only through the returned UndoableChange. The result is an
    ''' empty list when nothing links.
    ''' </summary>
    Private Function GetConnectionChanges(FromPoint As aPoint, ToPoint As aPoint, w As Wall, PointsMode As Wall.PointModes) As List(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)
        If FromPoint.TopMostElement IsNot Nothing AndAlso TypeOf FromPoint.TopMostElement Is Wall Then
            Dim prevWall As Wall = FromPoint.TopMostElement
            ' FromTermination = ToTermination => FromConnection = ToTermination
            Dim changeTo As Boolean = False
            If prevWall.ConnectedTo Is Nothing Then
                Select Case PointsMode
                    Case Wall.PointModes.Left
                        If FromPoint.Type = aPoint.PointType.WallLeftFromPoint OrElse
                            FromPoint.Type = aPoint.PointType.WallLeftToPoint Then changeTo = True
                    Case Wall.PointModes.Right
                        If FromPoint.Type = aPoint.PointType.WallRightFromPoint OrElse
                            FromPoint.Type = aPoint.PointType.WallRightToPoint Then changeTo = True
                    Case Wall.PointModes.Middle
                        If FromPoint.Type = aPoint.PointType.WallMiddleFromPoint OrElse
                            FromPoint.Type = aPoint.PointType.WallMiddleToPoint Then changeTo = True
                End Select
            End If
            ' The Is test compares references, so a different construction type object with the
            ' same contents does not link.
            If changeTo AndAlso prevWall.ConstructionType Is _Building.DefaultValues.WallConstructionType Then
                w.ConnectedFrom = prevWall
                changes.Add(New UndoableChange(prevWall, NameOf(Wall.ConnectedTo), w))
            End If
        End If
        If ToPoint.TopMostElement IsNot Nothing AndAlso TypeOf ToPoint.TopMostElement Is Wall Then
            Dim nextwall As Wall = ToPoint.TopMostElement
            ' FromTermination = ToTermination => ToConnection = FromTermination
            Dim changeFrom As Boolean = False
            If nextwall.ConnectedFrom Is Nothing Then
                Select Case PointsMode
                    Case Wall.PointModes.Left
                        If ToPoint.Type = aPoint.PointType.WallLeftFromPoint OrElse
                            ToPoint.Type = aPoint.PointType.WallLeftToPoint Then changeFrom = True
                    Case Wall.PointModes.Right
                        If ToPoint.Type = aPoint.PointType.WallRightFromPoint OrElse
                            ToPoint.Type = aPoint.PointType.WallRightToPoint Then changeFrom = True
                    Case Wall.PointModes.Middle
                        If ToPoint.Type = aPoint.PointType.WallMiddleFromPoint OrElse
                            ToPoint.Type = aPoint.PointType.WallMiddleToPoint Then changeFrom = True
                End Select
            End If
            ' Mirrors the start-side link: the wall at the end point gains the new wall as its
            ' ConnectedFrom through an undoable change.
            If changeFrom AndAlso nextwall.ConstructionType Is _Building.DefaultValues.WallConstructionType Then
                w.ConnectedTo = nextwall
                changes.Add(New UndoableChange(nextwall, NameOf(Wall.ConnectedFrom), w))
            End If
        End If

        Return changes
    End Function



    ''' <summary>
    ''' Builds the command for the two points held, raises it for the undo system, refreshes the
    ''' first ribbon tab and resets the tool.
    ''' </summary>
    Private Sub AddWall()

        Dim c = GetAddWallCommand()

        RaiseEvent UndoableCommand(c)

        RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs.Item(0), True)

        Reset()
    End Sub

    ''' <summary>
    ''' Reads _Points(0) and _Points(1), so at least two points must be held. The wall is built with
    ''' the active floor's height, and SetElevationAndHeight then adjusts it.
    ''' </summary>
    Private Function GetAddWallCommand() As Command

        Dim FromPoint, ToPoint As aPoint
        FromPoint = Nothing : ToPoint = Nothing
        DetermineWallPoints(_Points(0), _Points(1), FromPoint, ToPoint)
        Dim w0 As String = Applications.SimpleLocalization.L("WALL_", "Τοίχος_")
        Dim walName As String = _Building.GetNewElementName(w0)
        LastAddedWall = New Wall(walName, FromPoint, ToPoint, _Building.ActiveFloor.Height, WallElevation, _Building.DefaultValues.WallConstructionType, Floor, _Building, WallContactType, _PointsMode)
        ' Concrete settings are copied only when a positive percentage and a concrete construction
        ' type are both set.
        If concretePercentage > 0 AndAlso concretePercentageConstructionType IsNot Nothing Then
            LastAddedWall.ConcretePercentage = concretePercentage
            LastAddedWall.ConcreteConstructionType = concretePercentageConstructionType
        End If

        Dim addWallChanges As New List(Of UndoableChange)
        ' The first change adds the wall to the building's element list; connection changes follow
        ' it in the same command.
        addWallChanges.Add(UndoableChange.AddToList(LastAddedWall, _Building.Elements))
        ' Determine possible connections to the inserted wall
        addWallChanges.AddRange(GetConnectionChanges(FromPoint, ToPoint, LastAddedWall, _PointsMode))

        ' Geometry is computed before SetElevationAndHeight because that method reads
        ' GrossPolyline; the second update then reflects the new elevation and height.
        LastAddedWall.UpdateGeometry(New Wall.UpdateWallGeometryArguments(True))
        SetElevationAndHeight(LastAddedWall)
        LastAddedWall.UpdateGeometry(New Wall.UpdateWallGeometryArguments(False, True, True))

        ' Extra parts go onto the wall itself, not into the change list.
        LastAddedWall.ExtraParts.AddRange(New WallUpdater(_Building).GetNewWallExtraParts(LastAddedWall))

        ' The command caption is the localized "AddWall_" string followed by the wall name.
        Dim c As New AddElementsCommand(addWallChanges, _Strings("AddWall_") & LastAddedWall.Name)
        AddResketches(c)

        Return c
    End Function

    ''' <summary>
    ''' Queues geometry updates on the command for walls overlapping the new wall and fuller updates
    ''' for walls connected to it. It relies on LastAddedWall's geometry and connections being set
    ''' already.
    ''' </summary>
    Private Sub AddResketches(c As AddElementsCommand)
        '' Resketch all touching walls
        For Each w In LastAddedWall.Overlapping
            c.ResketchesAndGeometryUpdates.Add(New ArchElementCommand.GeometryUpdates(w, New Wall.UpdateWallGeometryArguments(False, True)))
        Next

        ' Those connected
        For Each w In LastAddedWall.ConnectedWalls
            c.ResketchesAndGeometryUpdates.Add(New ArchElementCommand.GeometryUpdates(w, New Wall.UpdateWallGeometryArguments(True, True, True)))
        Next

    End Sub

    ''' <summary>
    ''' Only the first list entry is used. A slab below sets elevation to its top and height to the
    ''' rest of the floor. A beam above then caps height at its underside; without a beam, a slab
    ''' above does. Example: floor height 3.0 and slab at 0 with thickness 0.2 give elevation 0.2
    ''' and height 2.8; a beam at 2.6 makes height 2.4.
    ''' </summary>
    Private Sub SetElevationAndHeight(wall As Wall)
        Dim underlyingSlabs = GetSlabsBelow(wall.GrossPolyline)
        If underlyingSlabs.Count > 0 Then
            wall.Elevation = underlyingSlabs(0).Elevation + underlyingSlabs(0).Thickness
            wall.Height = _Building.ActiveFloor.Height - underlyingSlabs(0).Elevation - underlyingSlabs(0).Thickness
        End If
        Dim overlyingbeams = GetBeamsAbove(wall.GrossPolyline)
        If overlyingbeams.Count > 0 Then
            wall.Height = overlyingbeams(0).Elevation - wall.Elevation
        Else
            Dim overlyingSlabs = GetSlabsAbove(wall.GrossPolyline)
            If overlyingSlabs.Count > 0 Then
                wall.Height = overlyingSlabs(0).Elevation - LastAddedWall.Elevation
            End If
        End If
    End Sub


    ''' <summary>
    ''' Does nothing while the context menu is open; all drawing work happens on MouseUp.
    ''' </summary>
    Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
        If _ContextMenuIsVisible Then Exit Sub
    End Sub
    ''' <summary>
    ''' The first release after the context menu was shown only clears the flag, so the click that
    ''' closed the menu adds no point. A right release opens the menu at the cursor.
    ''' </summary>
    Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
        If _ContextMenuIsVisible Then
            _ContextMenuIsVisible = False
        Else
            If e.Button = MouseButtons.Right Then
                ' Win 8 tablet
                ' όταν είναι πατημένος, θέλει να δείχνει το mouse down, αλλιώς το mouse up
                _ContextMenuIsVisible = True
                _ContextMenu.Show(Cursor.Position)
            Else
                ' Nothing to do
                If ViewAction Then Exit Sub
                Dim SnapPt As aPoint = GetCurrentPoint()
                Select Case _Mode
                    Case WallToolMode.CreateWall_OneByOne, WallToolMode.CreateWall_Continuous
                        ' A second click equal to the pending start point is ignored, so no
                        ' zero-length wall is made.
                        If _Points.Count = 1 AndAlso SnapPt = _Points(0) Then
                            ' The user might have clicked to an existing wall endpoint
                            Exit Sub
                        End If

                        _Points.Add(SnapPt)

                        '' When insertion of wall is finished....
                        If _Points.Count = 2 Then
                            Dim LastInsertedWallPoint = _Points.Last
                            AddWall()
                            ' Ending on a column edge on the active floor stops the chain. In
                            ' continuous mode a wall connected at both ends also stops it;
                            ' otherwise the end point is stored as the next start.
                            If LastInsertedWallPoint.Type = aPoint.PointType.ColumnEdge AndAlso LastInsertedWallPoint.TopMostElement.Floor Is _Building.ActiveFloor Then
                                ' Take no action
                            Else
                                '' If Continuous: Start the next wall in the same place and continue drawing:
                                If _Mode = WallToolMode.CreateWall_Continuous Then
                                    ' Do not continue if the current drawing is ending 'abruptly' to another wall
                                    If LastAddedWall.IsConnectedBothWays Then

                                    Else
                                        StorePointForNextIteration(SnapPt)
                                    End If
                                End If
                            End If

                        End If
                    ' Converts the polyline found under the snap point into walls; nothing happens
                    ' when none is found.
                    Case WallToolMode.CreateWall_FromPolyline
                        Dim plFeature As Geometry.Polyline = GetPolylineFromPoint(SnapPt)
                        If plFeature IsNot Nothing Then
                            CreateWallsFromPolyline(plFeature)
                        End If
                    Case WallToolMode.BreakConnections
                        ' Passes the element under the click and the connections found there to
                        ' the break-connections command.
                        RaiseEvent UndoableCommand(GetBreakConnectionsCommnand(SnapPt.TopMostElement, GetConnectionsToBreak(SnapPt)))
                    Case WallToolMode.CutWall
                        ' Cutting needs an element under the click; otherwise the click does
                        ' nothing.
                        If SnapPt.TopMostElement IsNot Nothing Then
                            Dim c = GetCutWallCommand(SnapPt.TopMostElement, SnapPt)
                            RaiseEvent UndoableCommand(c)
                        End If
                End Select
            End If
        End If
    End Sub


    ''' <summary>
    ''' Copies the clicked point and tags it as an end of LastAddedWall. Left and Middle use the To
    ''' type and Right the From type, matching the mirrored tests in DetermineWallPoints, so no swap
    ''' occurs. As the next wall's first point it then stays FromPoint, and GetConnectionChanges
    ''' links that wall's start to LastAddedWall.
    ''' </summary>
    Public Sub StorePointForNextIteration(pt As aPoint)
        Dim pt1 = New aPoint(pt)
        pt1.TopMostElement = LastAddedWall
        '' Store Point for next wall:
        Select Case _PointsMode
            Case Wall.PointModes.Left
                pt1.Type = aPoint.PointType.WallLeftToPoint
            Case Wall.PointModes.Right
                pt1.Type = aPoint.PointType.WallRightFromPoint
            Case Wall.PointModes.Middle
                pt1.Type = aPoint.PointType.WallMiddleToPoint
        End Select
        '' The firstly stored point is treated in a special way while creating the wall
        _Points.Add(pt1)
    End Sub


End Class
End Namespace
