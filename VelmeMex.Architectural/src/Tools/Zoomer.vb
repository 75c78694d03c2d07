' Changes the view of a drawing document as an interactive tool, with modes for zoom extents, zoom
' window, pan, zoom in and zoom out. Activate picks the mode from a text argument, and the mouse
' handlers then act on it. The mouse handlers take the cursor position from the layout's active
' action. ActionDraw paints the rubber-band rectangle between the first corner and the cursor
' while a zoom window is open. The mode and the first picked point are kept between calls. Reset
' clears them. Right click or Escape ends the tool through DeactivateTool, which also raises
' Deactivate.
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Actions
Imports VelmeMex.Serialization
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.Geometry
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.WindowsForms.Toolsets
Imports System.Windows.Forms
Imports VelmeMex.Localization

Namespace Tools
Public Class Zoomer
	Implements ITool

	''' <summary>
	''' The first picked point, which is the first corner for zoom window or the grab point for pan.
	''' Nothing means no point is picked yet.
	''' </summary>
	Private _Point1 As aPoint
	Private _vd As vdControls.vdFramedControl
	Private document As vdDocument
	Private _StatusLabel As System.Windows.Forms.Label
	Private _MouseCursor As Drawings.CursorType = CursorType.Crosshair
	''' <summary>
	''' Stays None until Activate picks a mode, and goes back to None on Reset. While it is None,
	''' the mouse handlers and ActionDraw change nothing.
	''' </summary>
	Private _currentAction As ActionType = ActionType.None
	Private _Strings As LocalizedStrings
	Private _language As String

	Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate
	Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand
	Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset

	Public Overloads ReadOnly Property Name As String Implements ITool.Name
		Get
			Return "ZoomTool"
		End Get
	End Property

	Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
		Get
			Return Nothing
		End Get
	End Property

	Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
		Get
			' A Static local in an instance property, so the toolset is built on the first read
			' and then reused by this Zoomer instance.
			Static pToolset As Toolset = Nothing

			If pToolset Is Nothing Then
				pToolset = New Toolset("FloorEditor")
				Dim tblTab = New RibbonTab(
					"TabModel", "Model")
				pToolset.Ribbon.Tabs.Add(tblTab)
			End If
			Return pToolset
		End Get
	End Property

	''' <summary>
	''' While the document is inside a view action, ActionDraw returns an empty result and MouseDown
	''' ignores clicks.
	''' </summary>
	Private ReadOnly Property ViewAction As Boolean
		Get
			Return Util.IsInViewAction(document)
		End Get
	End Property

	Private Enum ActionType
		None
		ZoomExtends
		ZoomWindow
		Pan
		ZoomOut
		ZoomIn
	End Enum

	Public Sub New(vd As vdControls.vdFramedControl, StatusLabel As System.Windows.Forms.Label, language As String)
		_vd = vd
		document = vd.BaseControl.ActiveDocument
		_StatusLabel = StatusLabel
		' The strings file is named from the application's current language. The language argument
		' is only stored in _language.
		_Strings = New LocalizedStrings("Architectural\Zoomer_" + Applications.Application.Current.Language)
		_language = language

	End Sub

	Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate

		' A Nothing argument, or text matching no case below, leaves the current mode unchanged.
		' Matching ignores case, so "ZoomIn" selects zoom in.
		If ToolActivationArgs Is Nothing Then Exit Sub
		Dim s = ToolActivationArgs.ToString.ToLowerInvariant

		Select Case s
			Case "zoomextends"
				' Zoom extents finishes at once: it zooms, deactivates the tool and reports the
				' view change, with no mouse input.
				_currentAction = ActionType.ZoomExtends
				document.ZoomExtents()
				DeactivateTool()
				RaiseEvent UndoableCommand(Nothing)
			Case "zoomwindow"
				_currentAction = ActionType.ZoomWindow
				SetCursor(CursorType.ZoomWindow)

			Case "pan"
				' The pan help dialog appears only while the setting is on. Ticking "don't show
				' again" turns it off, and the settings are saved at once.
				If Applications.Application.Current.Settings.MessageSettings.Show2DPanMessage Then
					Dim ddd As New Applications.WindowsForms.frmDialogWithCheck(_Strings.LocalizedString("Pan"), _Strings.LocalizedString("PanHelp"), Applications.WindowsForms.frmDialogWithCheck.Icons.Info)
					ddd.ShowDialog()
					Applications.Application.Current.Settings.MessageSettings.Show2DPanMessage = Not ddd.DontShowAgainChecked
					Applications.Application.Current.Settings.Save()
				End If

				_currentAction = ActionType.Pan
			Case "zoomin"
				_currentAction = ActionType.ZoomIn
				SetCursor(CursorType.ZoomIn)
			Case "zoomout"
				_currentAction = ActionType.ZoomOut
				SetCursor(CursorType.ZoomOut)

		End Select

	End Sub

	''' <summary>
	''' Returns to the idle state: no first point, crosshair cursor and mode None.
	''' </summary>
	Public Sub Reset() Implements ITool.Reset
		_Point1 = Nothing
		SetCursor(CursorType.Crosshair)
		_currentAction = ActionType.None
	End Sub

	Public Sub DeactivateTool() Implements ITool.DeactivateTool
		' Reset runs before the redraw, so ActionDraw sees mode None with no first point and adds
		' no selection window.
		Reset()
		RedrawDocument()
		RaiseEvent Deactivate(Nothing)
	End Sub

	Private Sub RedrawDocument()
		document.Redraw(True)
	End Sub

	Private Sub SetCursor(Cursor As CursorType)
		_vd.SetCursor(Cursor)
	End Sub

	Public Sub Action(cmd As String, arg As Object) Implements ITool.Action

	End Sub

	''' <summary>
	''' Builds this frame's preview figures, draws them onto the active action's render and returns
	''' them. Only zoom window produces a figure, and only after its first corner is picked.
	''' </summary>
	Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
		If ViewAction Then Return New ActionDrawResult()
		Dim act As VectorDraw.Actions.BaseAction = CType(action, VectorDraw.Professional.Actions.ActionManager)
		Dim result = New ActionDrawResult()
		Select Case _currentAction
			Case ActionType.ZoomWindow
				SetCursor(CursorType.ZoomWindow)
				If _Point1 IsNot Nothing Then
					result.Figures.AddRange({ActionDrawFigures.GetSelectionWindowFigure(document, _Point1.TogPoint, act.OrthoPoint)})
				End If
			Case ActionType.ZoomIn
				SetCursor(CursorType.ZoomIn)

			Case ActionType.ZoomOut
				SetCursor(CursorType.ZoomOut)
			Case ActionType.Pan
		End Select

		For Each f In result.Figures
			' Figures are drawn here as well as returned, so the caller gets the same list that
			' was already painted.
			f.Draw(act.Render)
		Next
		Return result
	End Function

	Public Sub MouseDown(e As Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
		' Only the left button counts, and only pan reacts on press: it shows the grabbing cursor
		' and records the grab point.
		If e.Button <> Windows.Forms.MouseButtons.Left Then Return
		If ViewAction Then Exit Sub
		If _currentAction = ActionType.Pan Then
			SetCursor(CursorType.Grabbing)
			_Point1 = GetCurrentPoint(ActionType.Pan)
		End If
	End Sub


	''' <summary>
	''' Zoom window takes two left clicks: the first stores a corner, and the second zooms to the
	''' rectangle and ends the tool. In pan, releasing the left button clears the grab point. Zoom
	''' in and zoom out apply their scale on each left click and keep the tool active for more
	''' clicks. In every active mode, a right click ends the tool.
	''' </summary>
	Public Sub MouseUp(e As Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp

		Select Case _currentAction
			Case ActionType.ZoomWindow
				If e.Button = Windows.Forms.MouseButtons.Left Then
					If _Point1 Is Nothing Then
						_Point1 = GetCurrentPoint(ActionType.ZoomWindow)
					Else
						Dim Point2 = GetCurrentPoint(ActionType.ZoomWindow)
						document.ZoomWindow(_Point1.TogPoint, Point2.TogPoint)
						DeactivateTool()

					End If
				ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
					DeactivateTool()
				End If
			Case ActionType.Pan
				If e.Button = Windows.Forms.MouseButtons.Left Then
					SetCursor(CursorType.Grab)
					_Point1 = Nothing
				ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
					DeactivateTool()
				End If
			Case ActionType.ZoomIn
				If e.Button = Windows.Forms.MouseButtons.Left Then
					SetCursor(CursorType.ZoomIn)
					document.ZoomScale(0.8)
					RedrawDocument()
				ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
					DeactivateTool()

				End If
			Case ActionType.ZoomOut
				If e.Button = Windows.Forms.MouseButtons.Left Then
					SetCursor(CursorType.ZoomOut)
					document.ZoomScale(1.2)
					RedrawDocument()
				ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
					DeactivateTool()
				End If
		End Select
		' Raised after every mouse release, whatever the button or mode, including mode None.
		RaiseEvent UndoableCommand(Nothing)
	End Sub

	''' <summary>
	''' Every mode gets the same point, the ortho point of the layout's active action, so the action
	''' argument does not change the result.
	''' </summary>
	Private Function GetCurrentPoint(action As ActionType) As aPoint
		Dim pp = document.ActiveLayOut.ActiveAction
		Dim act As VectorDraw.Actions.BaseAction = CType(pp, VectorDraw.Professional.Actions.ActionManager)
		Dim point = New aPoint(act.OrthoPoint, -1)
		Return point
	End Function

	Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements ITool.ProcessKeyStroke
		' Escape ends the tool only when Alt, Ctrl and Shift are all up. Other keys are ignored.
		If (Not lAlt) And (Not lCtrl) And (Not lShift) Then
			If KeyCode = Keys.Escape Then
				DeactivateTool()
			End If
		End If
	End Sub

	Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
	End Sub

	Public ReadOnly Property CommandSet As System.Collections.Generic.List(Of String) Implements ITool.CommandSet
		Get
			' A new empty list is made on each read, so changes to it are not kept.
			Return New List(Of String)
		End Get
	End Property

	Public Sub InitializePropertyGrid(proGrid As WindowsForms.XPropertyGrid, selection As List(Of Element)) Implements ITool.InitializePropertyGrid
	End Sub

	Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
	End Sub

	Public Sub PrefilterCommand(cmd As Undo.Command) Implements ITool.PrefilterCommand
	End Sub


	Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
		Get
			Return Nothing
		End Get
	End Property

	Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument
		' Replaces the document that later zoom, redraw and view-action checks use. The control in
		' _vd stays the same.
		Me.document = document
	End Sub

	Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave
	End Sub
End Class
End Namespace
