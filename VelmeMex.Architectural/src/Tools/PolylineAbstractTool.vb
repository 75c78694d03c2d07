' Provides the shared behaviour of interactive tools that place polyline vertices one by one in a
' drawing control, with the finished shape left to subclasses. Placed vertices live in _Points.
' The ActionDraw callback reads the cursor through GetCurrentPoint, asks the subclass for preview
' figures and hands them back for drawing. A right-click context menu lets the user type a
' distance and angle from the last vertex, or absolute X,Y coordinates. Typing moves the action's
' OrthoPoint and redraws the preview, and Enter appends a vertex, finishing automatically when a
' vertex after the second lands back on the first. Menu commands route by item name through Action
' to the subclass's Finish, CancelCurrent and CancelAndExit, while PolylineSnap and
' TestPreviousPointsAxis adjust a candidate point against the start point, grid, ortho or rulers
' and the axes of earlier vertices.
Imports System.Collections.Generic, System.Drawing, System.Windows.Forms

Imports VelmeMex.Architectural.Elements
Imports Vdraw = VectorDraw.Professional
Imports VBase = VectorDraw.Professional.Control
Imports VDb = VectorDraw.Professional.vdObjects
Imports VelmeMex.Architectural.Script

Imports VelmeMex.Geometry
Imports VelmeMex.Physics.Util
Imports VelmeMex.Applications

Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Drawings
Imports VelmeMex.Localization

Imports VelmeMex.Architectural.Tools

Namespace Tools
''' <summary>
''' Abstract ITool base; subclasses supply Name, the property grid, Finish, CancelCurrent,
''' CancelAndExit and the preview figures for a cursor point.
''' </summary>
Public MustInherit Class PolylineAbstractTool : Implements ITool

    Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate
    Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand
    Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset

    Protected _vd As VBase.VectorDrawBaseControl
    Public document As VDb.vdDocument
    Public ReadOnly Building As Building
    Protected _StatusLabel As System.Windows.Forms.Label
    Protected _MouseCursor As CursorType = CursorType.InvisibleCursor
    Protected _Strings As LocalizedStrings
    Protected MyToolset As Toolset

    ''' <summary> Points of polyline already placed. </summary>
    Protected _Points As List(Of aPoint) = New List(Of aPoint)
    ''' <summary>
    ''' True while code itself writes into the context menu text boxes, so their TextChanged
    ''' handlers return early instead of recomputing and rewriting each other.
    ''' </summary>
    Protected _lChangeByCode As Boolean = False
    Protected _ContextMenu As ContextMenuStrip

    ''' <summary>
    ''' Set when the context menu closes and cleared about 500 ms later by a background thread, or
    ''' earlier by reading ClickedToCloseContextMenu.
    ''' </summary>
    Protected _contextMenuJustClosed As Boolean

    ''' <summary>
    ''' Latest preview figure list, replaced on every ActionDraw call and on every text-box preview.
    ''' </summary>
    Protected actionDrawFigures As New List(Of Vdraw.vdPrimaries.vdFigure)

    Public MustOverride ReadOnly Property Name As String Implements ITool.Name
    Public MustOverride Sub InitializePropertyGrid(proGrid As WindowsForms.XPropertyGrid, Selection As List(Of Element)) Implements ITool.InitializePropertyGrid

    Protected Sub RaiseDeactivateEvent()
        RaiseEvent Deactivate(Nothing)
    End Sub
    Public Sub RaiseUndoableCommand(ByVal c As VelmeMex.Undo.Command)
        RaiseEvent UndoableCommand(c)
    End Sub
    Protected Sub RaiseUpdateVisualisedToolset(ByVal t As Object, Optional ByVal DeleteExisting As Boolean = False)
        RaiseEvent UpdateVisualisedToolset(t, DeleteExisting)
    End Sub

    ''' <summary>
    ''' Size of one screen pixel in the active layout, taken from whatever document is current.
    ''' </summary>
    Public ReadOnly Property PixelSize As Double
        Get
            Return document.ActiveLayOut.PixelSize
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing to the interface; the tool shows its own _ContextMenu from MouseUp instead.
    ''' </summary>
    Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
        Get
            Return MyToolset
        End Get
    End Property
    ''' <summary>
    ''' True while Util reports the document is in a view action, in which case ActionDraw returns
    ''' an empty result.
    ''' </summary>
    Protected ReadOnly Property ViewAction As Boolean
        Get
            Return Util.IsInViewAction(document)
        End Get
    End Property
    ''' <summary>
    ''' Collects the lowercased key of every tool in the toolset, plus the children of popup menus
    ''' one level deep, using the invariant culture.
    ''' </summary>
    Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
        Get
            Dim ret As New List(Of String)
            For Each toolItem As Tool In Toolset.GetTools(True, True, True)
                ret.Add(toolItem.Key.ToLowerInvariant())
                If TypeOf toolItem Is PopupMenu Then
                    For Each subTool As Tool In DirectCast(toolItem, PopupMenu).Tools
                        ret.Add(subTool.Key.ToLowerInvariant())
                    Next
                End If
            Next
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Leaves every field at its default, so document and _ContextMenu are Nothing, and the
    ''' read-only Building can never be set afterwards.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Takes the control's active document and loads localized strings before the toolset and menu
    ''' are built, because InitializeContextMenu reads item captions from _Strings.
    ''' </summary>
    Public Sub New(vd As VBase.VectorDrawBaseControl,
                   building As Building,
                   statusLabel As System.Windows.Forms.Label,
                   Optional initializeToolset As Boolean = True, Optional initializeContextMenu As Boolean = True)

        _vd = vd
        document = vd.ActiveDocument
        Me.Building = building
        _StatusLabel = statusLabel
        ' The string resource name combines a fixed prefix with the application's current language
        ' code.
        _Strings = New LocalizedStrings("Architectural\PolylineTool_" & VelmeMex.Applications.Application.Current.Language)
        ' Skipping either initializer leaves MyToolset or _ContextMenu as Nothing, which
        ' CommandSet, MouseUp and the menu handlers then rely on.
        If initializeToolset Then Me.InitializeToolset()
        If initializeContextMenu Then Me.InitializeContextMenu()

    End Sub
    ''' <summary>
    ''' Starts with no placed vertices and a crosshair cursor.
    ''' </summary>
    Public Overridable Sub Activate(Optional toolActivationArgs As Object = Nothing) Implements ITool.Activate

        _Points.Clear()

        SetCursor(CursorType.CrossHairCursor)

    End Sub
    Public Overridable Sub Reset() Implements ITool.Reset

        _Points.Clear()
        SetCursor(CursorType.CrossHairCursor)

    End Sub
    ''' <summary>
    ''' Raises Deactivate first, then clears the vertices and redraws so the document is repainted
    ''' without the discarded preview.
    ''' </summary>
    Public Overridable Sub DeactivateTool() Implements ITool.DeactivateTool
        RaiseEvent Deactivate(Nothing)
        Reset()
        document.Redraw(True)
    End Sub

    ''' <summary>
    ''' Creates a toolset named PolylineEditor with a single Model ribbon tab; overrides can add
    ''' their own tools.
    ''' </summary>
    Protected Overridable Sub InitializeToolset()

        MyToolset = New Toolset("PolylineEditor")
        Dim tab = New RibbonTab("TabModel", "Model", "", True)
        MyToolset.Ribbon.Tabs.Add(tab)

    End Sub

    Protected MustOverride Sub Finish()
    Protected MustOverride Sub CancelCurrent()
    Protected MustOverride Sub CancelAndExit()
    ''' <summary>
    ''' Subclasses return the preview for the candidate point pt, which is Nothing when
    ''' GetCurrentPoint finds no active action.
    ''' </summary>
    Protected MustOverride Function GetActionDrawFigures(pt As aPoint) As List(Of Vdraw.vdPrimaries.vdFigure)

#Region "Context Menu"

    ''' <summary>
    ''' Refreshes the menu entries from the cursor point and the placed vertices. For example, with
    ''' a last vertex at (0,0) and the cursor at (3,4), the distance box shows 5.000 and the angle
    ''' box shows the direction in degrees to one decimal.
    ''' </summary>
    Protected Overridable Sub ContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        Dim pt As aPoint = GetCurrentPoint()
        ' Keeps the text writes below from firing the TextChanged handlers, which would otherwise
        ' move the cursor and redraw.
        _lChangeByCode = True

        With _ContextMenu

            ' With no cursor point, the X,Y box is blanked and disabled, and the angle and
            ' distance boxes appear only when a previous vertex exists, in which case they are
            ' blanked and disabled too.
            If pt Is Nothing Then
                If .Items.ContainsKey("cmnuXY") Then
                    .Items("cmnuXY").Text = ""
                    .Items("cmnuXY").Enabled = False
                End If
                If .Items.ContainsKey("cmnuAngle") Then .Items("cmnuAngle").Available = _Points.Count > 0
                If .Items.ContainsKey("cmnuDistance") Then .Items("cmnuDistance").Available = _Points.Count > 0
                If .Items.ContainsKey("cmnuCancel") Then .Items("cmnuCancel").Available = _Points.Count > 0
                If _Points.Count > 0 Then
                    If .Items.ContainsKey("cmnuAngle") Then
                        .Items("cmnuAngle").Text = ""
                        .Items("cmnuAngle").Enabled = False
                    End If
                    If .Items.ContainsKey("cmnuDistance") Then
                        .Items("cmnuDistance").Text = ""
                        .Items("cmnuDistance").Enabled = False
                    End If
                End If
            Else
                If .Items.ContainsKey("cmnuXY") Then .Items("cmnuXY").Text = Generic.PointToString(pt.TogPoint(), 3, False)
                If .Items.ContainsKey("cmnuAngle") Then .Items("cmnuAngle").Available = _Points.Count > 0
                If .Items.ContainsKey("cmnuDistance") Then .Items("cmnuDistance").Available = _Points.Count > 0
                If .Items.ContainsKey("cmnuCancel") Then .Items("cmnuCancel").Available = _Points.Count > 0
                If _Points.Count > 0 Then
                    If .Items.ContainsKey("cmnuAngle") Then .Items("cmnuAngle").Text = Angle.RToD(_Points(_Points.Count - 1).TogPoint.GetAngle(pt.TogPoint), False).ToString("N1")
                    If .Items.ContainsKey("cmnuDistance") Then .Items("cmnuDistance").Text = _Points(_Points.Count - 1).TogPoint.Distance2D(pt.TogPoint).ToString("N3")
                Else
                    ' With a cursor point but no vertices yet, focus goes to the X,Y box so the
                    ' first vertex can be typed straight away.
                    If .Items.ContainsKey("cmnuXY") Then CType(.Items("cmnuXY"), WindowsForms.ToolStripTextBoxWithLabel).Focus()
                End If
            End If

            ' Unlike the text boxes above, these items are looked up without ContainsKey, so an
            ' override of InitializeContextMenu must still create items under these names.
            .Items("cmnuFinish").Available = _Points.Count > 0

            If _Points.Count > 0 Then
                ' The caption switches between "Cancel and exit" while a polyline is in progress
                ' and "End" when nothing is placed.
                .Items("cmnuCancelAndExit").Text = SimpleLocalization.L("Cancel and exit", "Ακύρωση και έξοδος")
            Else
                .Items("cmnuCancelAndExit").Text = SimpleLocalization.L("End", "Τέλος")
            End If


            .Items("cmnuCancelCurrent").Enabled = _Points.Count > 0
            ' Cancel current needs at least one vertex, and cancel last point needs at least two,
            ' so this menu entry never removes the only remaining vertex.
            .Items("cmnuCancelLastPoint").Enabled = _Points.Count > 1

        End With

        _lChangeByCode = False

    End Sub
    ''' <summary>
    ''' Arrow cursor while the menu is open; ContextMenu_Closed restores the crosshair.
    ''' </summary>
    Protected Overridable Sub ContextMenu_Opened(ByVal sender As Object, ByVal e As EventArgs)
        SetCursor(CursorType.Arrow)
    End Sub
    Protected Overridable Sub ContextMenu_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs)
        SetCursor(CursorType.CrossHairCursor)
        ' During the 500 ms window the flag reports that the menu has just closed; the thread only
        ' resets the flag and touches no UI.
        _contextMenuJustClosed = True
        Dim myThread = New System.Threading.Thread(Sub()
                                                       System.Threading.Thread.Sleep(500)
                                                       _contextMenuJustClosed = False
                                                   End Sub)
        myThread.Start()
    End Sub
    ''' <summary>
    ''' Reading clears the flag, so after one close it returns True at most once and later reads
    ''' return False.
    ''' </summary>
    Protected ReadOnly Property ClickedToCloseContextMenu As Boolean
        Get
            ClickedToCloseContextMenu = _contextMenuJustClosed
            _contextMenuJustClosed = False
        End Get
    End Property
    ''' <summary>
    ''' Passes the item's Name as the command, and Action matches it case-insensitively.
    ''' </summary>
    Private Sub CmnuClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.Action(DirectCast(sender, ToolStripMenuItem).Name, Nothing)
    End Sub
    ''' <summary>
    ''' Builds three labelled text boxes (distance, angle, X,Y), a separator and five command items.
    ''' The item names set here are the keys used by ContextMenu_Opening, the text handlers and
    ''' Action.
    ''' </summary>
    Protected Overridable Sub InitializeContextMenu()

        _ContextMenu = New ContextMenuStrip
        AddHandler _ContextMenu.Opening, AddressOf ContextMenu_Opening
        AddHandler _ContextMenu.Opened, AddressOf ContextMenu_Opened
        AddHandler _ContextMenu.Closed, AddressOf ContextMenu_Closed

        Dim CmnuDistance As New WindowsForms.ToolStripTextBoxWithLabel(_Strings.LocalizedString("cmnuDistance"), "")
        CmnuDistance.Name = "cmnuDistance"
        CmnuDistance.BackColor = Color.White
        _ContextMenu.Items.Add(CmnuDistance)
        ' Each text box reports both every text change, for live preview, and Enter, which commits
        ' a vertex.
        AddHandler CmnuDistance.TextChanged_, AddressOf cmDistance_TextChanged
        AddHandler CmnuDistance.EnterPressed, AddressOf cmDistance_EnterPressed
        Dim CmnuAngle As New WindowsForms.ToolStripTextBoxWithLabel(_Strings.LocalizedString("cmnuAngle"), "")
        CmnuAngle.Name = "cmnuAngle"
        CmnuAngle.BackColor = Color.White
        _ContextMenu.Items.Add(CmnuAngle)
        AddHandler CmnuAngle.TextChanged_, AddressOf cmAngle_TextChanged
        AddHandler CmnuAngle.EnterPressed, AddressOf cmAngle_EnterPressed
        Dim CmnuXY As New WindowsForms.ToolStripTextBoxWithLabel("X,Y:", "")
        CmnuXY.Name = "cmnuXY"
        CmnuXY.BackColor = Color.White
        _ContextMenu.Items.Add(CmnuXY)
        AddHandler CmnuXY.TextChanged_, AddressOf cmXY_TextChanged
        AddHandler CmnuXY.EnterPressed, AddressOf cmXY_EnterPressed

        _ContextMenu.Items.Add(New ToolStripSeparator With {
                                   .Name = "cmnuSeparator"
                               })

        Dim CmnuCancelCurrent As New ToolStripMenuItem(_Strings.LocalizedString("cmnuCancelCurrent"), Imaging.Utils.GetImage("Common\delete.png"))
        CmnuCancelCurrent.Name = "cmnuCancelCurrent"
        AddHandler CmnuCancelCurrent.Click, AddressOf CmnuClick
        _ContextMenu.Items.Add(CmnuCancelCurrent)
        Dim CmnuCancelLastPoint As New ToolStripMenuItem(_Strings.LocalizedString("cmnuCancelLastPoint"), Imaging.Utils.GetImage("Drawings\pline_cancel_last_vertex_16.png"))
        CmnuCancelLastPoint.Name = "cmnuCancelLastPoint"
        AddHandler CmnuCancelLastPoint.Click, AddressOf CmnuClick
        _ContextMenu.Items.Add(CmnuCancelLastPoint)
        Dim CmnuFinish As New ToolStripMenuItem(_Strings.LocalizedString("cmnuFinish"), Imaging.Utils.GetImage("Drawings\pline_finish_16.png"))
        CmnuFinish.Name = "cmnuFinish"
        AddHandler CmnuFinish.Click, AddressOf CmnuClick
        _ContextMenu.Items.Add(CmnuFinish)
        Dim CmnuCancelAndExit As New ToolStripMenuItem(_Strings.LocalizedString("cmnuCancelAndExit"), Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
        CmnuCancelAndExit.Name = "cmnuCancelAndExit"
        AddHandler CmnuCancelAndExit.Click, AddressOf CmnuClick
        _ContextMenu.Items.Add(CmnuCancelAndExit)
        Dim CmnuExit As New ToolStripMenuItem(SimpleLocalization.L("Exit", "Έξοδος"), Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
        CmnuExit.Name = "cmnuExit"
        ' Created hidden; nothing in this class makes it visible.
        CmnuExit.Visible = False
        AddHandler CmnuExit.Click, AddressOf CmnuClick
        _ContextMenu.Items.Add(CmnuExit)

    End Sub
    ''' <summary>
    ''' When both distance and angle are numeric, the candidate is the last vertex moved by the
    ''' distance along the angle, converted from degrees to radians. For example, from (1,1) with
    ''' angle 0 and distance 2 the candidate is (3,1), and the X,Y box shows "3.000, 1.000".
    ''' </summary>
    Private Sub cmDistance_TextChanged(ByVal NewText As String)
        If _lChangeByCode Then Exit Sub
        If _Points.Count > 0 Then
            If IsNumeric(NewText) AndAlso IsNumeric(_ContextMenu.Items("cmnuAngle").Text) Then
                Dim dAngle As Double = Angle.DToR(_ContextMenu.Items("cmnuAngle").Text)
                Dim ptXY As VectorDraw.Geometry.gPoint = _Points(_Points.Count - 1).TogPoint.Polar(dAngle, CDbl(NewText))
                _lChangeByCode = True
                _ContextMenu.Items("cmnuXY").Text = ptXY.x.ToString("F3") + ", " + ptXY.y.ToString("F3")
                ' Writing OrthoPoint makes GetCurrentPoint return this typed point, so the preview
                ' follows the typed values rather than the mouse.
                _vd.ActiveDocument.ActionLayout.ActiveAction.OrthoPoint = ptXY

                ' Redraw first clears the previous preview, then the new figures are drawn
                ' directly as action figures.
                document.Redraw(True)
                Dim pt As aPoint = GetCurrentPoint()

                actionDrawFigures = GetActionDrawFigures(pt)

                For Each fig In actionDrawFigures
                    document.ActionDrawFigure(fig)
                Next
                _lChangeByCode = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Commits the distance and angle entry as a new vertex, or shows an error if either field is
    ''' not numeric; nothing happens before the first vertex is placed.
    ''' </summary>
    Private Sub cmDistance_EnterPressed()
        If _lChangeByCode Then Exit Sub
        If _Points.Count > 0 Then
            If IsNumeric(_ContextMenu.Items("cmnuDistance").Text) AndAlso IsNumeric(_ContextMenu.Items("cmnuAngle").Text) Then
                Dim Pt As VelmeMex.Geometry.Point = _Points(_Points.Count - 1).Polar(Angle.DToR(_ContextMenu.Items("cmnuAngle").Text), CDbl(_ContextMenu.Items("cmnuDistance").Text))
                ' The X,Y box is updated under the guard so that cmXY_TextChanged does not move
                ' the cursor again.
                _lChangeByCode = True
                _ContextMenu.Items("cmnuXY").Text = Pt.X.ToString("F3") + ", " + Pt.Y.ToString("F3")
                _lChangeByCode = False
                _Points.Add(New aPoint(Pt, Nothing, aPoint.PointType.Undefined, -1, Nothing))
                ' A closing match is only checked after more than two vertices, so a second vertex
                ' equal to the first does not finish the shape.
                If _Points.Count > 2 Then
                    If _Points(0) = _Points(_Points.Count - 1) Then
                        Finish()
                    End If
                End If
                ' The menu closes after a valid entry whether or not Finish ran.
                _ContextMenu.Close()
            Else
                MsgBox("Invalid distance!", MsgBoxStyle.Critical)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors cmDistance_TextChanged, taking the angle from the new text and the distance from its
    ''' box.
    ''' </summary>
    Private Sub cmAngle_TextChanged(ByVal NewText As String)
        If _lChangeByCode Then Exit Sub
        If _Points.Count > 0 Then
            If IsNumeric(NewText) AndAlso IsNumeric(_ContextMenu.Items("cmnuDistance").Text) Then
                Dim dAngle As Double = Angle.DToR(NewText)
                Dim ptXY As VectorDraw.Geometry.gPoint = _Points(_Points.Count - 1).TogPoint.Polar(dAngle, CDbl(_ContextMenu.Items("cmnuDistance").Text))
                _lChangeByCode = True
                _ContextMenu.Items("cmnuXY").Text = ptXY.x.ToString("F3") + ", " + ptXY.y.ToString("F3")
                _vd.ActiveDocument.ActionLayout.ActiveAction.OrthoPoint = ptXY

                document.Redraw(True)
                Dim pt As aPoint = GetCurrentPoint()

                actionDrawFigures = GetActionDrawFigures(pt)

                For Each fig In actionDrawFigures
                    document.ActionDrawFigure(fig)
                Next
                _lChangeByCode = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors cmDistance_EnterPressed and commits the same computed vertex; only the error message
    ''' differs.
    ''' </summary>
    Private Sub cmAngle_EnterPressed()
        If _lChangeByCode Then Exit Sub
        If _Points.Count > 0 Then
            If IsNumeric(_ContextMenu.Items("cmnuAngle").Text) AndAlso IsNumeric(_ContextMenu.Items("cmnuDistance").Text) Then
                Dim Pt As VelmeMex.Geometry.Point = _Points(_Points.Count - 1).Polar(Angle.DToR(_ContextMenu.Items("cmnuAngle").Text), CDbl(_ContextMenu.Items("cmnuDistance").Text))
                _lChangeByCode = True
                _ContextMenu.Items("cmnuXY").Text = Pt.X.ToString("F3") + ", " + Pt.Y.ToString("F3")
                _lChangeByCode = False
                _Points.Add(New aPoint(Pt, Nothing, aPoint.PointType.Undefined, -1, Nothing))
                If _Points.Count > 2 Then
                    If _Points(0) = _Points(_Points.Count - 1) Then
                        Finish()
                    End If
                End If
                _ContextMenu.Close()
            Else
                MsgBox("Invalid angle!", MsgBoxStyle.Critical)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Text that does not parse as a point is ignored. A valid point moves the cursor and redraws
    ''' the preview, and when a previous vertex exists, the angle and distance boxes are back-filled
    ''' under the guard.
    ''' </summary>
    Private Sub cmXY_TextChanged(ByVal NewText As String)
        If _lChangeByCode Then Exit Sub
        Dim XYpoint As VectorDraw.Geometry.gPoint = Nothing
        If Generic.GetPointFromString(NewText, XYpoint) Then

            _vd.ActiveDocument.ActionLayout.ActiveAction.OrthoPoint = XYpoint

            document.Redraw(True)
            Dim pt As aPoint = GetCurrentPoint()

            actionDrawFigures = GetActionDrawFigures(pt)

            For Each fig In actionDrawFigures
                document.ActionDrawFigure(fig)
            Next

            If _Points.Count > 0 Then
                _lChangeByCode = True
                _ContextMenu.Items("cmnuAngle").Text = VelmeMex.Geometry.Angle.RToD(_Points(_Points.Count - 1).TogPoint.GetAngle(XYpoint), False).ToString("N1")
                _ContextMenu.Items("cmnuDistance").Text = _Points(_Points.Count - 1).TogPoint.Distance2D(XYpoint).ToString("N3")
                _lChangeByCode = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike the distance and angle handlers, this one neither checks the guard nor requires a
    ''' previous vertex, so it can place the first vertex.
    ''' </summary>
    Private Sub cmXY_EnterPressed()
        Dim XYpoint As VectorDraw.Geometry.gPoint = Nothing
        If Generic.GetPointFromString(_ContextMenu.Items("cmnuXY").Text, XYpoint) Then
            ' The typed point is stored with the building's length unit, as GetCurrentPoint does
            ' for mouse points.
            _Points.Add(New aPoint(XYpoint, Building.LengthUnit))
            If _Points.Count > 2 Then
                If _Points(0) = _Points(_Points.Count - 1) Then
                    Finish()
                End If
            End If
            _ContextMenu.Close()
        Else
            MsgBox("Invalid point!", MsgBoxStyle.Critical)
        End If
    End Sub
#End Region

#Region "Action"

    Protected Sub SetCursor(Optional Cursor As CursorType = CursorType.DEFAULT)
        _vd.SetCursor(Cursor)
    End Sub
    ''' <summary>
    ''' Commands are lowercased with the invariant culture before matching, and unknown commands do
    ''' nothing.
    ''' </summary>
    Public Overridable Sub Action(ByVal cmd As String, arg As Object) Implements ITool.Action
        Select Case cmd.ToLower(System.Globalization.CultureInfo.InvariantCulture) 'calling string.tolower with no arguments is not recommended
            Case "cmnucancelandexit" 'cancel all and exit
                CancelAndExit()
            Case "cmnufinish" 'finish current by second click
                Finish()
            Case "cmnucancelcurrent" 'cancel current (first point)
                CancelCurrent()
            Case "cmnucancellastpoint" 'cancel last point
                ' Removes the newest vertex if there is one; the redraw then refreshes the
                ' preview.
                If _Points.Count > 0 Then _Points.RemoveAt(_Points.Count - 1)
                document.Redraw(True)
        End Select

    End Sub
    Public Overridable Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
        Toolset.UpdateToolState(toolkey, e)
    End Sub

#End Region

    ''' <summary>
    ''' Builds the action preview: nothing during a view action. Otherwise the subclass figures for
    ''' the current point come first, then the point's AdditionalFigures, and the list is stored in
    ''' actionDrawFigures before being drawn on the action manager.
    ''' </summary>
    Public Function ActionDraw(ByVal sender As Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
        If ViewAction Then
            Return ActionDrawResult.Empty
        End If

        Dim ManagerAction As Vdraw.Actions.ActionManager = CType(action, Vdraw.Actions.ActionManager)
        Dim pt As aPoint = GetCurrentPoint()
        ' With no current point the cursor reverts to the default; otherwise the status label
        ' shows the point's text.
        If pt Is Nothing Then
            SetCursor(CursorType.Default)
        Else
            _StatusLabel.Text = pt.ToString
        End If

        actionDrawFigures = GetActionDrawFigures(pt)
        If pt IsNot Nothing AndAlso pt.AdditionalFigures IsNot Nothing Then
            actionDrawFigures.AddRange(pt.AdditionalFigures)
        End If
        Return New ActionDrawResult(actionDrawFigures, "").Drawn(ManagerAction)
    End Function
    Private Sub DeletePreviousActionDrawFigures()
        actionDrawFigures.ForEach(Sub(v) v.Deleted = True)
    End Sub

    ''' <summary>
    ''' Only the left button passes the first check, and no further work follows.
    ''' </summary>
    Public Overridable Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown


        If e.Button <> MouseButtons.Left Then Exit Sub

        If ViewAction Then
        End If

    End Sub

    ''' <summary>
    ''' While the menu is visible any click is cancelled, so it only dismisses the menu. A right
    ''' click opens the menu at the screen cursor position and is also cancelled.
    ''' </summary>
    Public Overridable Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
        If _ContextMenu.Visible Then
            cancel = True
        ElseIf e.Button = MouseButtons.Right Then
            _ContextMenu.Show(Cursor.Position)
            cancel = True
        Else
        End If
    End Sub

    Public Overridable Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures

    End Sub

    ''' <summary>
    ''' Returns Nothing when the test flag simulates a view action or when no ActionManager is
    ''' active. Otherwise it wraps the action's OrthoPoint, which the text boxes may have
    ''' overwritten, in the building's length unit.
    ''' </summary>
    Public Overridable Function GetCurrentPoint() As aPoint

        If VelmeMex.Architectural.Tests.Util.MustSimulateViewAction Then
            Return Nothing
        End If


        'Returns nothing if not inside a viewport or not inside the command

        Dim ManagerAction As Vdraw.Actions.ActionManager = TryCast(document.ActiveLayOut.ActiveAction, Vdraw.Actions.ActionManager)

        If ManagerAction Is Nothing Then
            Return Nothing
        Else
            Return New aPoint(ManagerAction.OrthoPoint, Building.LengthUnit)
        End If
    End Function

    ''' <summary>
    ''' Modifies ret in place. A start-point snap is tried first and, if it applies, skips every
    ''' other snap. For example, with off 0.2 and the first vertex at (0,0), a point at (0.1,0.05)
    ''' is about 0.112 away, so it becomes (0,0) with type PolylineEdgePoint.
    ''' </summary>
    Public Sub PolylineSnap(ret As aPoint, off As Double, Optional snapToStartPoint As Boolean = True, Optional snapToPrevousPointAxis As Boolean = True)

        If snapToStartPoint AndAlso _Points.Count > 2 AndAlso _Points(0).Distance2D(ret) < off Then
            ret.Type = aPoint.PointType.PolylineEdgePoint
            ret.X = _Points(0).X
            ret.Y = _Points(0).Y
            Exit Sub
        End If


        'Normal Code
        ret.UnsnappedPoint = New VelmeMex.Geometry.Point(ret.X, ret.Y)

        If Building.SnapSettings.SnapToGrid Then
            ret.SnapToGrid(Building.SnapSettings.GridStep)

        End If


        If _Points.Count > 0 Then
            ' Ortho takes precedence, so ruler snapping is tested only when ortho is off; both are
            ' relative to the last vertex.
            If Building.SnapSettings.Ortho Then
                ret.TestSnapOrtho(_Points(_Points.Count - 1))
            ElseIf Building.SnapSettings.SnapToRulers Then
                ret.TestSnapToRuler(_Points(_Points.Count - 1), off)
            End If
            ' Axis snapping needs at least two vertices because TestPreviousPointsAxis skips the
            ' last one.
            If snapToPrevousPointAxis AndAlso _Points.Count > 1 Then TestPreviousPointsAxis(ret, off)
        End If

    End Sub
    ''' <summary>
    ''' For each vertex except the last, tries aligning pt horizontally (same Y) and vertically
    ''' (same X) with it, keeping the closest match under off. For example, with off 0.5, a vertex
    ''' at (2,5) and pt at (7,5.3), the horizontal candidate (7,5) is 0.3 away, so pt moves there
    ''' and a guideline from (2,5) to (7,5) is recorded; returns True if any snap happened.
    ''' </summary>
    Protected Function TestPreviousPointsAxis(pt As aPoint, off As Double) As Boolean
        TestPreviousPointsAxis = False
        ' 99999 serves as a large starting minimum that any distance below off will beat.
        Dim min As Double = 99999
        For i = 0 To _Points.Count - 2

            Dim snapPoint As New VelmeMex.Geometry.Point(pt.X, _Points(i).Y)
            Dim snapLine As New Line(_Points(i), snapPoint)
            Dim dx As Double = snapPoint.Distance2D(pt)
            If dx < off AndAlso dx < min Then
                TestPreviousPointsAxis = True
                pt.SnappedToGuideline = True
                ' Every accepted candidate appends a guideline, so the list can hold several, with
                ' the closest one appended last.
                pt.SnappedGuidelines.Add(snapLine)
                pt.X = snapPoint.X
                pt.Y = snapPoint.Y
                min = dx
            End If

            ' This distance is measured from pt after any earlier move in the loop, not from the
            ' original position.
            snapPoint = New VelmeMex.Geometry.Point(_Points(i).X, pt.Y)
            snapLine = New Line(_Points(i), snapPoint)
            dx = snapPoint.Distance2D(pt)
            If dx < off AndAlso dx < min Then
                TestPreviousPointsAxis = True
                pt.SnappedToGuideline = True
                pt.SnappedGuidelines.Add(snapLine)
                pt.X = snapPoint.X
                pt.Y = snapPoint.Y
                min = dx
            End If


        Next i

    End Function
    ''' <summary>
    ''' Only a bare Escape, with no Alt, Ctrl or Shift, deactivates the tool.
    ''' </summary>
    Public Overridable Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements ITool.ProcessKeyStroke
        If Not lAlt And Not lCtrl And Not lShift Then
            If KeyCode = Keys.Escape Then
                DeactivateTool()
            End If
        End If
    End Sub

#Region "Sketches-Snaps"


    ''' <summary>
    ''' Returns an empty list for a Nothing point. Otherwise the placed vertices plus pt become a
    ''' closed polyline, drawn red by default with an optional fillet. Snap markers and dimension
    ''' figures are added first and the polyline last.
    ''' </summary>
    Public Function GetPolylineFigures(pt As aPoint, Optional fillet As Double = 0, Optional color As Color = Nothing, Optional lShowLengthDim As Boolean = True, Optional lShowAngleDim As Boolean = True, Optional LineWeight As Vdraw.Constants.VdConstLineWeight = Vdraw.Constants.VdConstLineWeight.VdLnWt000) As List(Of Vdraw.vdPrimaries.vdFigure)

        Dim ret As New List(Of Vdraw.vdPrimaries.vdFigure)
        If pt Is Nothing Then Return ret
        Dim geomPolyline As New Geometry.Polyline
        For Each p As aPoint In _Points
            geomPolyline.Vertexes.Add(New Vertex(p))
        Next
        geomPolyline.Vertexes.Add(New Vertex(pt))
        ' Edge points get a snap-to-point marker and polyline points get a wall-line marker; other
        ' point types get neither.
        If pt.Type = aPoint.PointType.PolylineEdgePoint Then
            ret.AddRange(VelmeMex.Architectural.Sketches.ActionDrawFigures.GetSnapToPointFigures(document, pt.TogPoint))
        ElseIf pt.Type = aPoint.PointType.PolylinePoint Then
            ret.AddRange(VelmeMex.Architectural.Sketches.ActionDrawFigures.GetSnapToWallLineFigures(document, pt.TogPoint))
        End If

        If Building.SnapSettings.SnapToGrid AndAlso pt.SnappedToGrid Then ret.AddRange(VelmeMex.Architectural.Sketches.ActionDrawFigures.GetMarkX(document, pt, System.Drawing.Color.Black, 10, Vdraw.Constants.VdConstLineWeight.VdLnWt000))
        ' Dimension and helper figures are drawn only when pt is more than 0.05 from the last
        ' vertex, so a near-zero segment gets no length or angle sketch.
        If _Points.Count > 0 AndAlso _Points(_Points.Count - 1).Distance2D(pt) > 0.05 Then
            If lShowLengthDim Then
                Dim dist As New Sketches.Distance(_Points(_Points.Count - 1), pt, document.ActiveLayOut.PixelSize * 10, Building.LengthUnitDescription)
                ret.AddRange(dist.GetSketch(document, True))
            End If
            If pt.SnappedToGuideline Then
                ' Only the first recorded guideline is drawn, with a light-blue circle at the
                ' snapped point.
                ret.AddRange(VelmeMex.Architectural.Sketches.ActionDrawFigures.GetGuideLine(document, pt.SnappedGuidelines(0), document.ActiveLayOut.PixelSize * 15, 2, System.Drawing.Color.LightBlue, Building.LengthUnitDescription))
                ret.Add(VelmeMex.Architectural.Sketches.ActionDrawFigures.GetCircle(document, pt.TogPoint, System.Drawing.Color.LightBlue,))
            Else
                If pt.SnappedToRuler Then
                    ret.AddRange(VelmeMex.Architectural.Sketches.ActionDrawFigures.GetSnapToRulerFigures(document, pt.TogPoint, pt.GetAngle(_Points(_Points.Count - 1))))
                Else
                    ' The angle helper appears only when the point snapped to neither a guideline
                    ' nor a ruler.
                    If lShowAngleDim Then ret.AddRange(VelmeMex.Architectural.Sketches.ActionDrawFigures.GetLineHelperFigures(document, _Points(_Points.Count - 1).TogPoint, pt.TogPoint, document.ActiveLayOut.PixelSize * 10))
                End If
            End If
        End If

        If color = Nothing Then color = System.Drawing.Color.Red
        Dim pline As Vdraw.vdFigures.vdPolyline = geomPolyline.ToVdPolyline(document, color, LineWeight, Geometry.Polyline.ClosedFlagArgument.Closed)
        If fillet > 0 Then pline.FilletRadius(fillet)
        ret.Add(pline)
        Return ret
    End Function
    ''' <summary>
    ''' Returns the live vertex list itself, so callers' changes affect the tool directly.
    ''' </summary>
    Public ReadOnly Property Points As List(Of aPoint)
        Get
            Return _Points
        End Get
    End Property

#End Region

#Region "Undo "

    Public Sub PrefilterCommand(ByVal cmd As VelmeMex.Undo.Command) Implements ITool.PrefilterCommand

    End Sub

    ''' <summary>
    ''' No element type by default; overrides can report what the tool creates.
    ''' </summary>
    Public Overridable ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
        Get
            Return Nothing
        End Get
    End Property

    Protected Sub RaiseEventUpdateVisualizedToolset(ByVal t As Object, ByVal deleteExisting As Boolean)
        RaiseEvent UpdateVisualisedToolset(t, deleteExisting)
    End Sub

#End Region

    ''' <summary>
    ''' Replaces the document used for redraws and layout queries, while the text handlers still set
    ''' OrthoPoint through _vd.ActiveDocument.
    ''' </summary>
    Public Sub SetDocument(ByVal document As Vdraw.vdObjects.vdDocument) Implements ITool.SetDocument
        Me.document = document
    End Sub

    Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

    End Sub
End Class

End Namespace
