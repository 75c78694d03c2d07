' Lets the user place a text element on the building's active floor by clicking an insertion point
' and typing into an input box, then hands the addition to listeners as an undoable command. The
' constructor builds a ribbon toolset whose angle, height and colour tools are bound to the "Text"
' object, plus a right-click menu. Activate arms the insertion state, MouseUp reads the point and
' calls AddText, and AddText reads the current toolset values, raises UndoableCommand and
' deactivates the tool. Shared helpers build drag previews and undoable changes for moving,
' rotating or editing an existing text. ToolProperties holds display options and case-insensitive
' lookups of disabled tools.
Imports System.Drawing
Imports System.Windows.Forms
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls
Imports vd = VelmeMex.Drawings
Imports vda = VectorDraw.Actions
Imports vdApp = VectorDraw.Professional.Actions
Imports vdc = VectorDraw.Professional.Constants
Imports vdCon = VectorDraw.Professional.ConstantValues
Imports vde = VectorDraw.Serialize
Imports vdf = VectorDraw.Professional.vdFigures
Imports vdg = VectorDraw.Geometry
Imports vdo = VectorDraw.Professional.vdObjects
Imports vdp = VectorDraw.Professional.vdPrimaries

Namespace Tools

    Public Class TextTool

        Implements ITool

        ''' <summary>
        ''' None means MouseUp ignores left clicks. SelectInsertionPoint means the next left MouseUp
        ''' places text. Activate and Reset switch between the two.
        ''' </summary>
        Private Enum ActionType
            None
            SelectInsertionPoint
        End Enum

        ''' <summary>
        ''' Last insertion point picked in MouseUp; Reset clears it.
        ''' </summary>
        Private _Point1 As Elements.aPoint

        Private _vd As vdControls.vdFramedControl
        ''' <summary>
        ''' Taken from the control at construction and replaceable through SetDocument; ViewAction,
        ''' RedrawDocument and both GetCurrentPoint overloads read it.
        ''' </summary>
        Private document As vdo.vdDocument
        Private _Building As Elements.Building
        Private _StatusLabel As System.Windows.Forms.Label
        Private _MouseCursor As CursorType = CursorType.Arrow
        Private _currentAction As ActionType = ActionType.None
        Private _language As String
        Private _ContextMenu As ContextMenuStrip
        Private _CMArrow As ToolStripMenuItem
        ''' <summary>
        ''' Set when a right click opens the menu, so the next MouseUp is swallowed instead of being
        ''' treated as a placement click.
        ''' </summary>
        Private _ContextMenuIsVisible As Boolean

        ''' <summary>
        ''' When true, ActionDraw returns an empty result and MouseDown returns early.
        ''' </summary>
        Private ReadOnly Property ViewAction As Boolean
            Get
                Return Util.IsInViewAction(document)
            End Get
        End Property

        Private _Strings As LocalizedStrings

        Public Sub New(ByVal vd As vdControls.vdFramedControl, ByVal Building As Elements.Building, StatusLabel As System.Windows.Forms.Label, ByVal Language As String)
            _vd = vd
            document = vd.BaseControl.ActiveDocument
            _Building = Building
            _StatusLabel = StatusLabel
            _language = Language
            ' The resource path is built by appending Language. It must be set before the two
            ' initialisers below, because both call LocalizedString.
            _Strings = New LocalizedStrings("Architectural\TextTool_" & Language)
            InitializeToolset()
            InitializeContextMenu()
        End Sub

        ''' <summary>
        ''' Ignores its argument. Switching to the insertion state is what lets MouseUp place text.
        ''' </summary>
        Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate
            SetCursor(CursorType.Cross)
            _currentAction = ActionType.SelectInsertionPoint
        End Sub

        ''' <summary>
        ''' Returns to the idle state; left clicks do nothing until Activate runs again.
        ''' </summary>
        Public Sub Reset() Implements ITool.Reset
            _Point1 = Nothing
            SetCursor(CursorType.Arrow)
            _currentAction = ActionType.None
        End Sub

        ''' <summary>
        ''' Resets, redraws to clear any drawn marks, then raises Deactivate with no argument.
        ''' </summary>
        Public Sub DeactivateTool() Implements ITool.DeactivateTool
            Reset()
            RedrawDocument()
            RaiseEvent Deactivate(Nothing)
        End Sub

        Private Sub RedrawDocument()
            document.Redraw(True)
        End Sub

        Private _Toolset As Toolset
        Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
            Get
                Return _Toolset
            End Get
        End Property

        ''' <summary>
        ''' Returns a "TextEditor" toolset with one Model tab and no groups or tools.
        ''' </summary>
        Public Function SelectedTextToolset(Text As Elements.Text) As Toolset
            Dim lToolset As Toolset = New Toolset("TextEditor")
            Dim ModelTab As RibbonTab = New RibbonTab("TabModel", "Model", "", True)
            lToolset.Ribbon.Tabs.Add(ModelTab)
            Return lToolset
        End Function

        Private Sub InitializeToolset()
            ' AddText later fetches these tools by the keys "TextElAngle", "TextELHeight" and
            ' "TextColor", so any renamed key must also change there. Each BindingProperty names
            ' the Text property the tool edits.
            _Toolset = New Toolset("FloorEditor")
            Dim ModelTab As RibbonTab = New RibbonTab("TabModel", "Model", "", True)
            _Toolset.Ribbon.Tabs.Add(ModelTab)

            Dim GroupText As RibbonGroup = New RibbonGroup("GroupText", _Strings.LocalizedString("Text"))
            ModelTab.Groups.Add(GroupText)
            Dim Tool As Tool

            Tool = New WindowsForms.Toolsets.NumericUpDown("TextElAngle", "", 0D, 5D, 360D, -360D, 50, HorizontalAlignment.Right, 1, "TextProps", "Architectural\compass_16.png")
            Tool.IsFirstInGroup = True
            Tool.BindingObjectName = "Text" : Tool.BindingProperty = "Angle"
            GroupText.Tools.Add(Tool)
            Tool = New WindowsForms.Toolsets.NumericUpDown("TextELHeight", "", 0.2D, 0.1D, 999999D, 0D, 50, HorizontalAlignment.Right, 2, "TextProps", "Drawings\text_height_16.png")
            Tool.BindingObjectName = "Text" : Tool.BindingProperty = "Height"
            GroupText.Tools.Add(Tool)
            Tool = New PopupColorPicker("TextColor", "", _Strings.LocalizedString("Color"), "Common\text_color.png", "Common\text_color.png", "TextProps", Color.Black)
            Tool.BindingObjectName = "Text" : Tool.BindingProperty = "Color" : Tool.ButtonGroup = "Color"
            GroupText.AddTool(Tool)

        End Sub

        ''' <summary>
        ''' The "Finish" menu item ends the tool the same way Escape does.
        ''' </summary>
        Private Sub ArrowClick(sender As Object, e As EventArgs)
            DeactivateTool()
        End Sub

        Private Sub InitializeContextMenu()
            _ContextMenu = New ContextMenuStrip
            _CMArrow = New ToolStripMenuItem(_Strings.LocalizedString("Finish"), Utils.GetImage("Cursors\black_arrow_16.png"))
            _ContextMenu.Items.Add(_CMArrow)
            AddHandler _CMArrow.Click, AddressOf ArrowClick
        End Sub

        ''' <summary>
        ''' Two modes. When a TextAngle grip is being dragged, the angle of CurrentPoint against the
        ''' text's bounding-box centre is turned by π and converted to degrees, while the text keeps
        ''' its point. Otherwise the insertion point is displaced along the line from DownPoint to
        ''' CurrentPoint and the angle is kept. GetMoveTextChanges uses the same maths, so the
        ''' committed result matches the preview.
        ''' </summary>
        Public Shared Function GetTextPreview(vd As vdControls.vdFramedControl, Document As vdo.vdDocument, DownPoint As Elements.aPoint, CurrentPoint As Elements.aPoint, Text As Elements.Text, MovingGrip As Boolean) As List(Of vdp.vdFigure)
            Dim lFigures As List(Of vdp.vdFigure) = New List(Of vdp.vdFigure)
            If MovingGrip AndAlso DownPoint.Type = Elements.aPoint.PointType.TextAngle Then
                Dim Angle As Double = Geometry.Angle.RToD(CurrentPoint.GetAngle(Text.BoundingBox.Center) + Math.PI, True)
                lFigures.AddRange(GetTextPreview(Document, Text.TextString, Text.Point, Text.Height, Angle))
            Else
                Dim p As Geometry.Point = New Geometry.Point(Text.Point)
                p.Displace(New Geometry.Line(DownPoint, CurrentPoint, ""))
                lFigures.AddRange(GetTextPreview(Document, Text.TextString, p, Text.Height, Text.Angle))
            End If
            Return lFigures
        End Function

        ''' <summary>
        ''' Draws the text rotated by the angle converted from degrees to radians, then a black
        ''' frame over its bounding box. The frame's corner is (UpperLeft.x, LowerRight.y), the
        ''' lower-left of the box. For example, a box from (2,5) to (6,3) gives a corner at (2,3)
        ''' with width 4 and height 2. The frame's rotation is 0, so it stays axis-aligned around
        ''' the rotated text's box.
        ''' </summary>
        Private Shared Function GetTextPreview(d As vdo.vdDocument, text As String, pInsertion As Geometry.Point, height As Double, angle As Double) As List(Of vdp.vdFigure)
            Dim Elements As List(Of vdp.vdFigure) = New List(Of vdp.vdFigure)
            Dim vdText As vdf.vdText = New vdf.vdText(d, text, pInsertion.TogPoint(), height)
            vdText.Rotation = Geometry.Angle.DToR(angle, False)
            vdText.PenColor.SystemColor = Color.Black
            Elements.Add(vdText)
            Dim vdRect As vdf.vdRect = New vdf.vdRect(d, New vdg.gPoint(vdText.BoundingBox.UpperLeft.x, vdText.BoundingBox.LowerRight.y),
                                                      vdText.BoundingBox.Width, vdText.BoundingBox.Height, 0)
            vdRect.PenColor.SystemColor = Color.Black
            Elements.Add(vdRect)

            Return Elements
        End Function

        ''' <summary>
        ''' An angle-grip drag yields a single "Angle" change on the text, with the new value before
        ''' the old. Any other drag yields X and Y changes on the text's Point object. The preview
        ''' above checks its MovingGrip flag, while this method checks FromPoint.IsGrip.
        ''' </summary>
        Public Shared Function GetMoveTextChanges(FromPoint As Elements.aPoint, CurrentPoint As Elements.aPoint, Text As Elements.Text) As List(Of UndoableChange)
            Dim lUndoableChanges As List(Of UndoableChange) = New List(Of UndoableChange)
            If FromPoint.IsGrip AndAlso FromPoint.Type = Elements.aPoint.PointType.TextAngle Then
                Dim Angle As Double = Geometry.Angle.RToD(CurrentPoint.GetAngle(Text.BoundingBox.Center) + Math.PI, True)
                lUndoableChanges.Add(New UndoableChange(Text, "Angle", Angle, Text.Angle, Nothing, ""))
            Else
                Dim p As Geometry.Point = New Geometry.Point(Text.Point)
                p.Displace(New Geometry.Line(FromPoint, CurrentPoint, ""))
                lUndoableChanges.Add(New UndoableChange(Text.Point, "X", p.X, Text.Point.X, Nothing, ""))
                lUndoableChanges.Add(New UndoableChange(Text.Point, "Y", p.Y, Text.Point.Y, Nothing, ""))
                ' Both changes target the Point object, so only the last one carries the Text
                ' element as the modified element.
                lUndoableChanges(lUndoableChanges.Count - 1).ElementModified = Text
            End If
            Return lUndoableChanges
        End Function


        ''' <summary>
        ''' Turns one toolset edit into at most one change. A is the property name; B and C fill the
        ''' same new/old argument slots that GetMoveTextChanges uses. A Nothing result from the
        ''' toolset gives an empty list.
        ''' </summary>
        Public Shared Function GetTextToolChanges(Toolset As Toolset, toolkey As String, e As ToolStateChangedEventArgs, Text As Elements.Text) As List(Of UndoableChange)
            Dim lUndoableChanges As List(Of UndoableChange) = New List(Of UndoableChange)
            Dim lChanges As Triple(Of String, Object, Object) = Toolset.GetObjectValueChangeFromTool(toolkey, e, Text, "")
            If lChanges IsNot Nothing Then
                Dim prop As String = lChanges.A
                Dim val1 As Object = lChanges.B
                Dim val2 As Object = lChanges.C
                ' A "text" edit whose new value is blank or whitespace yields an empty list, so a
                ' text cannot be emptied from the toolset.
                If prop.ToLowerInvariant = "text" And val1.ToString.Trim = "" Then Return lUndoableChanges
                lUndoableChanges.Add(New UndoableChange(Text, lChanges.A, lChanges.B, lChanges.C, Nothing, ""))
            Else
            End If
            Return lUndoableChanges
        End Function

        ''' <summary>
        ''' Text and Point are per-element, so they appear only for a single selection. Height,
        ''' Angle and Color appear for any selection. Point is shown as an array editor with X and Y
        ''' sub-properties.
        ''' </summary>
        Public Sub InitializePropertyGrid(ByVal proGrid As WindowsForms.XPropertyGrid, ByVal Selection As List(Of Elements.Element)) Implements ITool.InitializePropertyGrid
            Dim lProperties As List(Of String) = New List(Of String)
            If Selection.Count = 1 Then lProperties.Add("Text")
            lProperties.AddRange({"Height", "Angle", "Color"})
            proGrid.Initialize(lProperties, True, False)
            If Selection.Count = 1 Then
                proGrid.AddProperties({"Point"}, True, False)
                With proGrid.Properties("Point")
                    .EditorType = WindowsForms.PropertiesGrid.EditorTypes.ArrayEditor
                    .Category = "Cat_General"
                    .AddSubProperties({"X", "Y"}, True, False)
                End With
            End If
        End Sub

        ''' <summary>
        ''' Builds a new empty list on every call, so the tool exposes no commands.
        ''' </summary>
        Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
            Get
                Dim lCommandSet As List(Of String) = New List(Of String)
                Return lCommandSet
            End Get
        End Property

        Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
            Get
                Return GetType(Elements.Text)
            End Get
        End Property

        Private Sub SetCursor(Cursor As CursorType)
            _vd.SetCursor(Cursor)
        End Sub

        Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
            ' not supported
        End Sub

#Region "Toolset"

        Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
            Toolset.UpdateToolState(toolkey, e)
        End Sub

#End Region

        ''' <summary>
        ''' Converts the action's ortho point into the building's length unit. An unsnapped copy is
        ''' kept before the grid snap is applied when snapping is on.
        ''' </summary>
        Public Function GetCurrentPoint(act As vda.BaseAction) As Elements.aPoint
            Dim cp As Elements.aPoint = New Elements.aPoint(act.OrthoPoint, _Building.LengthUnit)
            cp.UnsnappedPoint = New Geometry.Point(cp.X, cp.Y, 0, -1, -1)
            If _Building.SnapSettings.SnapToGrid Then cp.SnapToGrid(_Building.SnapSettings.GridStep)
            Return cp
        End Function

        ''' <summary>
        ''' Runs as the action redraws. It always writes the current point to the status label, and
        ''' with grid snapping it adds an X mark of size 10 at the snapped point. In unit tests it
        ''' returns Empty after updating the label, skipping rendering.
        ''' </summary>
        Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
            If ViewAction() Then Return ActionDrawResult.Empty

            ' The action must be an ActionManager; any other type makes CType throw
            ' InvalidCastException.
            Dim act As vda.BaseAction = CType(action, vdApp.ActionManager)
            Dim lDraw As List(Of vdp.vdFigure) = New List(Of vdp.vdFigure)
            Dim cp As Elements.aPoint = GetCurrentPoint(act)
            _StatusLabel.Text = cp.ToString
            If _Building.SnapSettings.SnapToGrid Then
                lDraw.AddRange(Sketches.ActionDrawFigures.GetMarkX(document, cp, Nothing, 10, vdc.VdConstLineWeight.LW_0))
            End If
            If UnitTestsUtil.InUnitTests Then Return ActionDrawResult.Empty
            For Each item As vdp.vdFigure In lDraw
                item.Draw(act.Render)
            Next
            Return New ActionDrawResult(lDraw, "", Nothing)
        End Function

        ''' <summary>
        ''' Only guards run here; placement happens in MouseUp.
        ''' </summary>
        Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
            If e.Button <> MouseButtons.Left Then Return
            If ViewAction() Then Return
        End Sub

        ''' <summary>
        ''' The order matters. First the click that follows an open menu is consumed, then a right
        ''' click opens the menu, and only then does a left click in the insertion state place text.
        ''' </summary>
        Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
            If _ContextMenuIsVisible Then
                _ContextMenuIsVisible = False
                Return
            End If

            If e.Button = MouseButtons.Right Then
                _ContextMenuIsVisible = True
                _ContextMenu.Show(Cursor.Position)
                Return
            End If

            Select Case _currentAction
                Case ActionType.None
                Case ActionType.SelectInsertionPoint
                    If e.Button = MouseButtons.Left Then
                        ' The point is read from the layout's active action and is snapped to
                        ' the grid when grid snapping is on.
                        _Point1 = GetCurrentPoint(CType(document.ActiveLayOut.ActiveAction, vdApp.ActionManager))
                        ' Unit tests get fixed text with no dialog. InputBox returns an empty
                        ' string on cancel, so cancelling adds nothing and the tool stays active;
                        ' whitespace-only input is still added.
                        Dim text As String = "SampleText"
                        If Not UnitTestsUtil.InUnitTests Then text = InputBox(_Strings.LocalizedString("Text"), _Strings.LocalizedString("EnterText"))
                        If text <> "" Then AddText(text, _Point1)
                    End If
            End Select

        End Sub

        ''' <summary>
        ''' Creates the text on the active floor with a starting height of 0.2. The current angle,
        ''' height and colour from the toolset then override it. The name is "T" plus the current
        ''' text count plus one, so three existing texts give "T4". The element reaches the building
        ''' through the raised command rather than directly here. Deactivating afterwards means one
        ''' text per activation.
        ''' </summary>
        Private Sub AddText(text As String, point As Geometry.Point)
            Dim lText As Elements.Text = New Elements.Text(text, New Geometry.Point(point), _Building.ActiveFloor, 0.2)
            lText.Name = "T" & (_Building.CountElements(GetType(Elements.Text)) + 1)
            lText.Angle = CType(Toolset.GetTool("TextElAngle"), WindowsForms.Toolsets.NumericUpDown).Value
            lText.Height = CType(Toolset.GetTool("TextELHeight"), WindowsForms.Toolsets.NumericUpDown).Value
            lText.Color = CType(Toolset.GetTool("TextColor"), PopupColorPicker).SelectedColor

            Dim lUndoableChanges As List(Of UndoableChange) = New List(Of UndoableChange)
            lUndoableChanges.Add(UndoableChange.AddToList(lText, _Building.Elements, Nothing, "", -1))
            Dim cmd As AddElementsCommand = New AddElementsCommand(lUndoableChanges, _Strings.LocalizedString("AddText"))
            RaiseEvent UndoableCommand(cmd)
            DeactivateTool()
        End Sub

        ''' <summary>
        ''' Unlike the overload that takes an action, this one applies no grid snapping and sets no
        ''' UnsnappedPoint.
        ''' </summary>
        Private Function GetCurrentPoint(action As ActionType) As Elements.aPoint
            Return New Elements.aPoint(CType(document.ActiveLayOut.ActiveAction, vdApp.ActionManager).OrthoPoint, _Building.LengthUnit)
        End Function

        ''' <summary>
        ''' Escape ends the tool only with no modifier held; Shift+Escape and similar combinations
        ''' are ignored.
        ''' </summary>
        Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements ITool.ProcessKeyStroke
            If Not (lAlt Or lCtrl Or lShift) AndAlso KeyCode = Keys.Escape Then
                DeactivateTool()
            End If
        End Sub

        Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
        End Sub

#Region "Implementing ITool"

        Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate
        Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand
        Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset

        Public Sub PrefilterCommand(cmd As Command) Implements ITool.PrefilterCommand
        End Sub

        ''' <summary>
        ''' Only the document is replaced; the control captured at construction stays.
        ''' </summary>
        Public Sub SetDocument(document As vdo.vdDocument) Implements ITool.SetDocument
            Me.document = document
        End Sub

        Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

        End Sub

        ReadOnly Property Name As String Implements ITool.Name
            Get
                Return "TextTool"
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing because the tool's own menu is shown directly from MouseUp.
        ''' </summary>
        ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
            Get
                Return Nothing
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Keys are lowercased both when stored and when looked up, so checks are case-insensitive. For
    ''' example, a list containing "GroupText" makes props("grouptext") True. The default property
    ''' allows the props(key) shorthand.
    ''' </summary>
    Public Class ToolProperties
        Default Public ReadOnly Property Tool2DDisabled(key As String) As Boolean
            Get
                Return Me.DisabledEditor2DGroupsAndTools.Contains(key.ToLowerInvariant)
            End Get
        End Property
        Public ReadOnly Property Tool3DDisabled(key As String) As Boolean
            Get
                Return DisabledViewer3DGroupsAndTools.Contains(key.ToLowerInvariant)
            End Get
        End Property

        Public Show3D As Boolean = True
        ''' <summary>
        ''' These are public fields, so items added directly skip the lowercasing and only match if
        ''' already lowercase.
        ''' </summary>
        Public DisabledEditor2DGroupsAndTools As List(Of String) = New List(Of String)
        Public DisabledViewer3DGroupsAndTools As List(Of String) = New List(Of String)
        Public ShowElementsHeatProperties As Boolean = True
        Public SimpleConstructionAndOpeningTypes As Boolean = False

        ''' <summary>
        ''' Both arrays must be non-Nothing, because For Each over Nothing throws
        ''' NullReferenceException.
        ''' </summary>
        Public Sub New(show3D As Boolean, disabledEditor2DGroupsAndTools As String(), disabledViewer3DGroupsAndTools As String(),
                       showElementsHeatProperties As Boolean, simpleConstructionAndOpeningTypes As Boolean)
            Me.Show3D = show3D
            For Each item As String In disabledEditor2DGroupsAndTools
                Me.DisabledEditor2DGroupsAndTools.Add(item.ToLowerInvariant)
            Next
            For Each item As String In disabledViewer3DGroupsAndTools
                Me.DisabledViewer3DGroupsAndTools.Add(item.ToLowerInvariant)
            Next
            Me.ShowElementsHeatProperties = showElementsHeatProperties
            Me.SimpleConstructionAndOpeningTypes = simpleConstructionAndOpeningTypes
        End Sub


    End Class

End Namespace
