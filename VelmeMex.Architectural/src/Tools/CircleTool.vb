' Interactive two-click tool that adds a circle element to the building's active floor. The first
' click fixes the center and the second sets the radius. While the mouse moves, ActionDraw reads
' the current (ortho, optionally grid-snapped) point and draws either a cross mark or a red
' rubber-band circle with a distance sketch, depending on _CurrentAction. A right click opens a
' context menu whose Finish item, like Escape, deactivates the tool. Shared helpers build
' grip-drag previews and undoable changes for existing circles, and the property-grid methods
' configure the grid and turn button clicks into undoable changes.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Drawings

Namespace Tools
  Public Class CircleTool
    Implements ITool

    Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate
    Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand
    Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset

    ''' <summary>
    ''' Step of the two-click input: DefineCenter waits for the center click, DefineRadius for the
    ''' click that fixes the radius.
    ''' </summary>
    Private Enum Actions
      DefineCenter
      DefineRadius
    End Enum

#Region " Level-2 Data-Members "
    Private _vd As vdControls.vdFramedControl
    Private document As VectorDraw.Professional.vdObjects.vdDocument
    Private _Building As Elements.Building
    Private _StatusLabel As System.Windows.Forms.Label
    Private _MouseCursor As CursorType = CursorType.createArea
    Private _ContextMenu As ContextMenuStrip
    Private _CMArrow As ToolStripMenuItem

    ''' <summary>
    ''' Set when a right click shows the context menu; the next MouseUp only clears it and returns,
    ''' so the click that dismisses the menu does not also place a point.
    ''' </summary>
    Private _ContextMenuIsVisible As Boolean

    Private _Strings As Localization.LocalizedStrings
    Private _Toolset As WindowsForms.Toolsets.Toolset


#End Region

    Public ReadOnly Property Name As String Implements ITool.Name
      Get
        Return "CircleTool"
      End Get
    End Property

    Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
      Get
        Return _ContextMenu
      End Get
    End Property

    Public ReadOnly Property Toolset As WindowsForms.Toolsets.Toolset Implements ITool.Toolset
      Get
        Return _Toolset
      End Get
    End Property

    ''' <summary>
    ''' Builds and returns a new toolset with a single Model tab on every call; it declares its own
    ''' local _Toolset and leaves the field of that name untouched.
    ''' </summary>
    Public Function SelectedToolset(pline As Circle) As WindowsForms.Toolsets.Toolset
      Dim _Toolset = New WindowsForms.Toolsets.Toolset("CircleTool")

      Dim tabModel = New WindowsForms.Toolsets.RibbonTab("TabModel", "Model", "", True)
      _Toolset.Ribbon.Tabs.Add(tabModel)

      Return _Toolset
    End Function

    ''' <summary>
    ''' True while the document is inside a view action; ActionDraw, MouseDown and the point logic
    ''' of MouseUp then do nothing.
    ''' </summary>
    Private ReadOnly Property ViewAction As Boolean
      Get
        Return Util.IsInViewAction(Me.document)
      End Get
    End Property

    Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
      Get
        Return New List(Of String)()
      End Get
    End Property

    ''' <summary>
    ''' Captures the document that is active at construction; SetDocument can replace it later. The
    ''' localized strings must be loaded before InitializeContextMenu, because the Finish item takes
    ''' its text from them.
    ''' </summary>
    Public Sub New(vd As vdControls.vdFramedControl, Building As Elements.Building, StatusLabel As System.Windows.Forms.Label)
      _vd = vd
      document = vd.BaseControl.ActiveDocument
      _Building = Building
      _StatusLabel = StatusLabel
      _Strings = New Localization.LocalizedStrings("Architectural\CircleTool_" & Applications.Application.Current.Language)
      InitializeToolset()
      InitializeContextMenu()
    End Sub

#Region " ITool Implementation "

    Private _CurrentAction As Actions
    ''' <summary>
    ''' Center picked by the first click; it is meaningful only while _CurrentAction is
    ''' DefineRadius, and Reset clears it.
    ''' </summary>
    Private _Center As aPoint

    Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate
      _CurrentAction = Actions.DefineCenter
      _Center = Nothing
      SetCursor(CursorType.line)
    End Sub

    Public Sub Reset() Implements ITool.Reset
      _CurrentAction = Actions.DefineCenter
      _Center = Nothing
      SetCursor(CursorType.line)
    End Sub

    ''' <summary>
    ''' Reset runs first so a half-defined circle is dropped, then the redraw removes the
    ''' rubber-band figures, and only then is Deactivate raised to the host.
    ''' </summary>
    Public Sub DeactivateTool() Implements ITool.DeactivateTool
      Reset()
      RedrawDocument()
      RaiseEvent Deactivate(Nothing)
    End Sub

    Private Sub RedrawDocument()
      document.Redraw(True)
    End Sub

#Region " Toolset and Context Menu "

    Private Sub InitializeToolset()
      _Toolset = New WindowsForms.Toolsets.Toolset("FloorEditor")
      Dim tabModel = New WindowsForms.Toolsets.RibbonTab("TabModel", "Model", "", True)
      _Toolset.Ribbon.Tabs.Add(tabModel)
    End Sub

    Private Sub ArrowClick(sender As Object, e As EventArgs)
      DeactivateTool()
    End Sub

    Private Sub InitializeContextMenu()
      _ContextMenu = New ContextMenuStrip

      _CMArrow = New ToolStripMenuItem(_Strings.LocalizedString("Finish"), Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))

      _ContextMenu.Items.Add(_CMArrow)

      AddHandler _CMArrow.Click, AddressOf ArrowClick
    End Sub

    ''' <summary>
    ''' Name and Center are offered only for a single selection, since they are per element; the
    ''' remaining properties also apply to a multi-selection. Center gets a point editor with X and
    ''' Y sub-properties, LineWidth and HatchPattern get a button handled by
    ''' PropertyGridButtonClicked, and LineType is limited to a drop-down of five line types with
    ''' preview images.
    ''' </summary>
    Public Sub InitializePropertyGrid(proGrid As WindowsForms.XPropertyGrid, Selection As List(Of Elements.Element)) Implements ITool.InitializePropertyGrid
      Dim props = New List(Of String)()

      If Selection.Count = 1 Then
        props.AddRange(New String() {"Name", "Center"})
      End If

      props.AddRange(New String() {"Radius", "Area", "LineColor", "LineWidth", "LineType", "LineTypeScale", "HatchPattern", "HatchScale", "HatchBackColor", "HatchFillColor", "Transparency"})

      proGrid.Initialize(props, True, False)


      Dim pd As WindowsForms.PropertiesGrid.PropData
      If Selection.Count = 1 Then
        pd = proGrid.Properties("Center")
        pd.EditorType = WindowsForms.PropertiesGrid.EditorTypes.PointDouble
        pd.Category = "Cat_Geometry"
        pd.AddSubProperties(New String() {"X", "Y"}, True)
        pd = Nothing
      End If

      proGrid.Properties("LineWidth").ButtonImage = Imaging.Utils.GetImage("Common\binoculars_16.png")
      proGrid.Properties("HatchPattern").ButtonImage = Imaging.Utils.GetImage("Common\binoculars_16.png")

      pd = proGrid.Properties("LineType")
      pd.ComboBoxStyle = ComboBoxStyle.DropDownList
      pd.ComboBoxItems.Clear()
      'fills the items of the combo using line types and images
      For Each item In Drawings.General.LineTypesImages({"SOLID", "DASHED0", "DOT0", "DASHDOT0", "DASHDOTDOT0"})
        pd.ComboBoxItems.Add(New WindowsForms.XComboItem(item.Key, item.Key, item.Value))
      Next
      pd = Nothing

    End Sub

    ''' <summary>
    ''' Returns undoable changes without applying them to ci; it only updates the grid's displayed
    ''' value. The list is empty when the dialog is cancelled, nothing usable is chosen, or the
    ''' property path has no case here.
    ''' </summary>
    Public Function PropertyGridButtonClicked(pg As WindowsForms.XPropertyGrid, propertyPath As String, ci As Circle) As List(Of Undo.UndoableChange)
      Dim lst As New List(Of Undo.UndoableChange)

      Select Case propertyPath.ToLowerInvariant
        Case "linewidth"
          Dim oldValue As Double = ci.LineWidth
          ' The current width is scaled by 10 to preselect the matching weight in the dialog. The
          ' chosen weight is divided by 1000 and rounded to three decimals, so a selection of 25
          ' becomes 0.025.
          Dim wdth As VectorDraw.Professional.Constants.VdConstLineWeight = vdUtil.Lines.GetVDLineWeight(oldValue * 10)
          Dim dlg = VectorDraw.Professional.Dialogs.GetLineWeightDialog.Show(document, Nothing, wdth, False)

          If dlg.DialogResult = DialogResult.OK AndAlso dlg.finalSelected >= 0 Then
            Dim newValue As Double = Math.Round(CInt(dlg.finalSelected) / 1000.0, 3)
            lst.Add(New Undo.UndoableChange(ci, "LineWidth", newValue, oldValue))
            pg.SetPropertyValue(propertyPath, newValue)
          End If
        Case "hatchpattern"
          ' The hatch dialog is created lazily and reused across clicks; it is recreated only if
          ' it was never made or has been disposed.
          If _frmHatches Is Nothing OrElse _frmHatches.IsDisposed Then _frmHatches = New frmSelectLibHatch(True, True)
          If _frmHatches.ShowDialog() = DialogResult.OK Then
            Dim newHatch = _frmHatches.SelectedHatch
            If newHatch IsNot Nothing Then
              ' A chosen hatch is applied only if the document already knows a pattern of that
              ' name, and its default scale is recorded alongside. Choosing no hatch clears the
              ' pattern to an empty string and keeps the scale.
              Dim ptn = document.HatchPatterns.FindName(newHatch.Name)
              If ptn IsNot Nothing Then
                lst.Add(New Undo.UndoableChange(ci, "HatchPattern", newHatch.Name, ci.HatchPattern))
                lst.Add(New Undo.UndoableChange(ci, "HatchScale", newHatch.DefaultScale, ci.HatchScale))
                pg.SetPropertyValue(propertyPath, newHatch.Name)
              End If
            Else
              lst.Add(New Undo.UndoableChange(ci, "HatchPattern", "", ci.HatchPattern))
              pg.SetPropertyValue(propertyPath, "")
            End If
          End If

      End Select

      Return lst
    End Function

    Private _frmHatches As frmSelectLibHatch

    ''' <summary>
    ''' Preview for dragging a grip of an existing circle. The figure is bound to the document
    ''' without being registered, so it can be drawn but is not added. Dragging an edge grip keeps
    ''' the center, and the radius becomes the distance to the cursor: center (0,0) and cursor (3,4)
    ''' give radius 5, with a guide line. Any other grip moves the center and keeps the radius.
    ''' </summary>
    Public Shared Function GetPreview(vd As vdControls.vdFramedControl, DownPoint As aPoint, CurrentPoint As aPoint, Circle As Circle, MovingGrip As Boolean) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
      Dim lst As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

      Dim crc As New VectorDraw.Professional.vdFigures.vdCircle
      crc.SetUnRegisterDocument(vd.BaseControl.ActiveDocument)
      crc.setDocumentDefaults()
      crc.Center = Circle.Center.TogPoint()
      crc.Radius = Circle.Radius
      crc.PenColor.SystemColor = Color.Red
      If DownPoint.Type = Elements.aPoint.PointType.PolylineEdgePoint Then
        'only radius changes, not the center
        crc.Radius = Circle.Center.Distance2D(CurrentPoint)
        lst.Add(New Geometry.Line(Circle.Center, CurrentPoint).ToVdline(vd.BaseControl.ActiveDocument, Color.Red))
      Else
        'the center changes, not the circle radius
        crc.Center = CurrentPoint.TogPoint
      End If

      lst.Add(crc)

      Return lst
    End Function

    ''' <summary>
    ''' Same grip rule as GetPreview, expressed as undoable changes; a center move is recorded as
    ''' separate X and Y changes.
    ''' </summary>
    Public Shared Function GetMoveChanges(FromPoint As aPoint, CurrentPoint As aPoint, Circle As Circle) As List(Of Undo.UndoableChange)
      Dim lst As New List(Of Undo.UndoableChange)

      If FromPoint.Type = Elements.aPoint.PointType.PolylineEdgePoint Then
        'only radius changes, not the center
        lst.Add(New Undo.UndoableChange(Circle, "Radius", Circle.Center.Distance2D(CurrentPoint), Circle.Radius))
      Else
        'the center changes, not the circle radius
        lst.Add(New Undo.UndoableChange(Circle, "Center.X", CurrentPoint.X, Circle.Center.X))
        lst.Add(New Undo.UndoableChange(Circle, "Center.Y", CurrentPoint.Y, Circle.Center.Y))
      End If

      Return lst
    End Function

    ''' <summary>
    ''' Returns an empty list whatever the inputs.
    ''' </summary>
    Public Shared Function GetChanges(Toolset As WindowsForms.Toolsets.Toolset, toolkey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs, Text As Elements.Annotation) As List(Of Undo.UndoableChange)
      Dim lst As New List(Of Undo.UndoableChange)()
      Return lst
    End Function

    Private Sub SetCursor(Cursor As CursorType)
      _vd.SetCursor(Cursor)
    End Sub

    Public Sub Action(cmd As String, arg As Object) Implements ITool.Action

    End Sub

    Public Sub UpdateMyToolset(toolkey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
      _Toolset.UpdateToolState(toolkey, e)
    End Sub

    ''' <summary>
    ''' Called on each action redraw. It shows the current point in the status bar, builds the
    ''' step's figures and renders them. Under unit tests the figures are returned without being
    ''' drawn.
    ''' </summary>
    Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
      If ViewAction Then Return ActionDrawResult.Empty

      Dim mAction As VectorDraw.Actions.BaseAction = CType(action, VectorDraw.Professional.Actions.ActionManager)
      Dim pt = GetCurrentPoint()

      If pt IsNot Nothing Then
        _StatusLabel.Text = pt.ToString()
        SetCursor(CursorType.line)
      Else
        SetCursor(CursorType.error)
      End If

      Dim arg As New ActionDrawResult(GetActionDrawFigures(pt))

      If TSystem.UnitTestsUtil.InUnitTests Then Return arg

      For Each fig In arg.Figures
        fig.Draw(mAction.Render)
      Next
      Return arg
    End Function

    Private Function GetActionDrawFigures(pt As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
      Dim lst As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

      Select Case _CurrentAction
        Case Actions.DefineCenter
          lst.AddRange(ActionDrawFigures.GetMarkX(document, pt, Color.Black, 10, VectorDraw.Professional.Constants.VdConstLineWeight.lw_00))
        Case Actions.DefineRadius
          ' This case is reached only after the center click, so _Center is set. The radius is the
          ' 2D distance from the center to the cursor.
          Dim crc As New VectorDraw.Professional.vdFigures.vdCircle(document, _Center.TogPoint(), _Center.Distance2D(pt))
          crc.PenColor.SystemColor = Color.Red
          lst.Add(crc)
          lst.Add(New Geometry.Line(_Center, pt).ToVdline(document, Color.Red))

          ' The offset is 10 pixels converted to drawing units, so the distance sketch keeps the
          ' same on-screen gap at any zoom.
          Dim rad = New Distance(_Center, pt, document.ActiveLayOut.PixelSize * 10, _Building.LengthUnitDescription)
          lst.AddRange(rad.GetSketch(document))

          ' With grid snapping on, an extra cross marks the snapped point the click would use.
          If pt IsNot Nothing AndAlso _Building.SnapSettings.SnapToGrid Then lst.AddRange(ActionDrawFigures.GetMarkX(document, pt, Color.Black, 10, VectorDraw.Professional.Constants.VdConstLineWeight.lw_00))
      End Select

      Return lst
    End Function

    Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
      If e.Button <> MouseButtons.Left Then Return
      If ViewAction Then Return

      If _ContextMenuIsVisible Then
      End If
    End Sub

    ''' <summary>
    ''' The right-click check runs before the view-action check, so the menu still opens during a
    ''' view action. Every button other than the right one reaches the point logic.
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
      If ViewAction Then Return

      'main mouse function
      Dim pt = GetCurrentPoint()

      ' The first click only stores the center and advances the step. The second click adds the
      ' circle, and AddCircle resets the step.
      Select Case _CurrentAction
        Case Actions.DefineCenter
          _Center = pt
          _CurrentAction = Actions.DefineRadius
        Case Actions.DefineRadius
          ' The pixel threshold is converted to drawing units: 5 pixels at a pixel size of 0.02
          ' gives 0.1. A click no farther than that from the center adds nothing, and the tool
          ' stays in DefineRadius.
          Dim minimumDistance = _Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize
          If _Center.Distance2D(pt) > minimumDistance Then
            AddCircle(pt)
          End If
      End Select

      ' Redraws so the preview matches the new step, or disappears after a circle is added.
      document.Redraw(True)
    End Sub

    ''' <summary>
    ''' The circle is not added directly. It is wrapped in an AddElementsCommand and raised as
    ''' UndoableCommand for the host to execute and undo. Reset then returns to the center step, so
    ''' the tool stays active for the next circle.
    ''' </summary>
    Private Sub AddCircle(pt As Geometry.Point)
      Dim crc = New Circle(_Center, _Center.Distance2D(pt), _Building.ActiveFloor)
      ' Numbering continues from the count of existing circles: with 3 already present, the new
      ' one is named with the localized word followed by 4.
      crc.Name = _Strings.LocalizedString("Circle") & " " & CStr(_Building.CountElements(GetType(Circle)) + 1)

      Dim chs As New List(Of VelmeMex.Undo.UndoableChange)
      chs.Add(VelmeMex.Undo.UndoableChange.AddToList(crc, _Building.Elements))
      Dim cmd As New UndoCommands.AddElementsCommand(chs, _Strings.LocalizedString("AddCircle") & crc.Name)
      RaiseEvent UndoableCommand(cmd)

      Reset()
    End Sub

    ''' <summary>
    ''' Takes the ortho-constrained point of the active action in the building's length unit. It
    ''' keeps an unsnapped copy before grid snapping, so both the raw and the snapped positions
    ''' remain available.
    ''' </summary>
    Private Function GetCurrentPoint() As aPoint
      Dim pt As New aPoint(document.ActiveLayOut.ActiveAction.OrthoPoint, _Building.LengthUnit)
      Dim minimumDistance = _Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize

      pt.UnsnappedPoint = New Geometry.Point(pt.X, pt.Y)

      If _Building.SnapSettings.SnapToGrid Then
        pt.SnapToGrid(_Building.SnapSettings.GridStep)
      End If

      Return pt
    End Function

    ''' <summary>
    ''' Only an unmodified Escape is handled: it deactivates the tool. Other keys and any key
    ''' pressed with Alt, Ctrl or Shift are ignored.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements ITool.ProcessKeyStroke
      If Not lAlt And Not lCtrl And Not lShift Then
        Select Case KeyCode
          Case Keys.Escape
            DeactivateTool()
        End Select
      End If
    End Sub

    Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures

    End Sub

    Public Sub PrefilterCommand(cmd As Undo.Command) Implements ITool.PrefilterCommand

    End Sub

    Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
      Get
        Return GetType(Circle)
      End Get
    End Property

    ''' <summary>
    ''' Replaces the document used for drawing, redraws and point lookup; _vd, captured in the
    ''' constructor, is still used for the cursor.
    ''' </summary>
    Public Sub SetDocument(document As VectorDraw.Professional.vdObjects.vdDocument) Implements ITool.SetDocument
      Me.document = document
    End Sub

#End Region

    Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

    End Sub

#End Region

  End Class


End Namespace
