' Places symbols loaded from drawing files onto the building's active floor as an interactive
' drawing tool. The constructor builds a ribbon toolset with a symbol button, a scale spinner and
' a colour picker, and picks the first symbol from the saved file path or from a selection dialog.
' While the tool is active, ActionDraw previews the selected symbol's figures at the point that
' GetCurrentPoint derives from floor snap points, the grid and alignment guides. A left mouse-up
' runs AddSymbol, which raises an undoable add command and registers guides for the new symbol.
' Scale, rotation and colour sit in private fields that key strokes and toolset updates write and
' the preview reads.
Imports VelmeMex
Imports VelmeMex.Geometry
Imports VelmeMex.WindowsForms
Imports VelmeMex.Undo
Imports VelmeMex.Drawings
Imports VelmeMex.Localization
Imports VelmeMex.TSystem
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Serialization
Imports vdControls
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants
Imports Architecture = VelmeMex.Architectural.Elements

Namespace Tools
Public Class SymbolTool : Implements ITool

#Region "Declarations"

  Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset
  Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand
  Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate


  Private _MouseCursor As CursorType = CursorType.SmallPickBox
  Private _vd As vdFramedControl
  Private document As vdDocument
  Private _building As Building
  Private _StatusLabel As System.Windows.Forms.Label
  ''' <summary>
  ''' Figures of the selected symbol, replaced by SetSelectedSymbol; the preview draws clones of
  ''' them and AddSymbol measures their bounding box for guideline centring.
  ''' </summary>
  Private _ActionFigures As List(Of vdFigure) = New List(Of vdFigure)
  ''' <summary>
  ''' Walls and rooms scanned in order by TestWallContact and TestRoomContact; the first one within
  ''' reach wins.
  ''' </summary>
  Private _Walls As List(Of Elements.Wall) = New List(Of Elements.Wall)
  Private _Rooms As List(Of Elements.Room) = New List(Of Elements.Room)
  Private _ContextMenu As ContextMenuStrip
  Private _CMArrow As ToolStripMenuItem
  ''' <summary>
  ''' Set when the right-click menu opens so that the next mouse-up, which closes the menu, is
  ''' consumed instead of inserting a symbol.
  ''' </summary>
  Private _ContextMenuIsVisible As Boolean
  Private strings As LocalizedStringsGrEn

  Private _Toolset As Toolset

#End Region


#Region "Constructor"
  Public Sub New(vd As vdFramedControl, building As Building, StatusLabel As System.Windows.Forms.Label)
    _building = building
    _vd = vd
    document = vd.BaseControl.ActiveDocument
    _StatusLabel = StatusLabel

    ' English keys mapped to translations; strings.Get looks up by the English key, so these Add
    ' calls must run before InitializeToolset and InitializeContextMenu read them.
    strings = New LocalizedStringsGrEn(Applications.Application.Current.Language)
    strings.Add("Scale", "Κλίμακα")
    strings.Add("Color", "Χρώμα")
    strings.Add("Select symbol", "Επιλογή συμβόλου")
    strings.Add("Add", "Προσθήκη")
    strings.Add("Finish", "Ολοκλήρωση")
    strings.Add("Symbol to insert", "Σύμβολο προς εισαγωγή")

    InitializeToolset()
    InitializeContextMenu()

  End Sub
#End Region


#Region "Properties"
  Private ReadOnly Property ViewAction As Boolean
    Get
      ' ActionDraw and MouseUp return early while this is true, so no preview or insertion happens
      ' during a view action.
      Return Util.IsInViewAction(document)
    End Get
  End Property

  Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
    Get
      ' The tool shows its own _ContextMenu from MouseUp rather than exposing one to the host.
      Return Nothing
    End Get
  End Property

#End Region


#Region "Methods"

  Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
    Get
      ' The host may route this command to Action, which opens the symbol dialog.
      Return New List(Of String) From {"selectedsymbol"}
    End Get
  End Property

  Private ReadOnly Property Toolset As WindowsForms.Toolsets.Toolset Implements ITool.Toolset
    Get
      Return _Toolset
    End Get
  End Property

  Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate

    ' Rebuilds the guide list from the symbols already on the active floor, so snapping reflects
    ' the current floor each time the tool is activated.
    alignmentGuides.Initialize(_building)

    document.ToolTipText = ""
    _vd.SetCursor(CursorType.Cross)

    RedrawDocument()

  End Sub

  Private Sub SetSelectedSymbol(symbolInfo As Elements.SymbolInfo)
    _selectedSymbol = symbolInfo
    ' Persisting the path lets the next construction of the tool reuse this symbol without a
    ' dialog, through the Else branch of InitializeToolset.
    _building.ToolSettings.LastSelectedSymbolFile = symbolInfo.FileInfo.FullName
    _ActionFigures = symbolInfo.LoadFigures
  End Sub


  Private Sub RedrawDocument()
    document.Redraw(True)
  End Sub


  Sub DeactivateTool() Implements ITool.DeactivateTool
    Reset()
    RedrawDocument()
    RaiseEvent Deactivate(Nothing)
  End Sub

  Sub Reset() Implements ITool.Reset
  End Sub

  Private Sub InitializeToolset()
    _Toolset = New Toolset(NameOf(SymbolTool))

    Dim tab = New RibbonTab("TabModel", "Model")
    _Toolset.Ribbon.Tabs.Add(tab)

    Dim grp As RibbonGroup
    grp = New RibbonGroup("GroupSymbol", strings.Get("Symbol to insert"))
    tab.Groups.Add(grp)
    _selectedSymbolButton = New Button("SelectedSymbol", "tempCaption")
    _selectedSymbolButton.Size = Tool.ToolSize.Large

    ' With no saved path, the default comes from GetInitialSymbolFile. File.Exists is false for a
    ' blank path, so it falls back to the first file in the Symbols folder. The dialog replaces
    ' that default only on OK and is skipped under unit tests.
    If String.IsNullOrWhiteSpace(_building.ToolSettings.LastSelectedSymbolFile) Then
      Dim frm = New Global.VelmeMex.Architectural.frmSelectSymbol("")
      Dim initialSymbol = New Elements.SymbolInfo(GetInitialSymbolFile())
      If Not UnitTestsUtil.InUnitTests AndAlso frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
        initialSymbol = frm.SelectedSymbol
      End If
      frm.Dispose()
      SetSelectedSymbol(initialSymbol)

      _selectedSymbolButton.Image = initialSymbol.GetThumb32
      _selectedSymbolButton.Caption = $"{initialSymbol.Name} {initialSymbol.Title}"
    Else
      ' A saved path is reused as is, with no dialog shown.
      Dim initialSymbol = New Elements.SymbolInfo(New System.IO.FileInfo(_building.ToolSettings.LastSelectedSymbolFile))
      SetSelectedSymbol(initialSymbol)

      _selectedSymbolButton.Image = initialSymbol.GetThumb32
      _selectedSymbolButton.Caption = $"{initialSymbol.Name} {initialSymbol.Title}"
    End If

    grp.AddTool(_selectedSymbolButton)

    Dim t As NumericUpDown
    ' The key "SymbolScale" is what ProcessKeyStroke and UpdateMyToolset look up; ProcessKeyStroke
    ' clamps to this spinner's Min and Max.
    t = New NumericUpDown("SymbolScale", "", 1, 0.1, 9999, -9999, 50,
                           TextAlignment:=Windows.Forms.HorizontalAlignment.Right, DecimalPlaces:=3,
                           IconSmall:="drawings\vd_view_ucs.png")
    t.Tooltip = strings.Get("Scale")
    grp.Tools.Add(t)

    Dim tPopup As PopupColorPicker
    ' The key "SymbolColor" matches "symbolcolor" in UpdateMyToolset, and the black default
    ' matches the initial _symbolColor.
    tPopup = New PopupColorPicker("SymbolColor", strings.Get("Color"), strings.Get("Color"),
                                 "Levels\floor_color_16.png", "Levels\floor_color_16.png", "", Color.Black)
    tPopup.SelectedColor = Color.Black
    grp.AddTool(tPopup)
  End Sub

  Private Function GetInitialSymbolFile() As System.IO.FileInfo
    If System.IO.File.Exists(_building.ToolSettings.LastSelectedSymbolFile) Then
      Return New System.IO.FileInfo(_building.ToolSettings.LastSelectedSymbolFile)
    Else
      ' Takes the first .dwg in the first subfolder of the first folder under Symbols; an empty
      ' level at any step makes the indexing throw IndexOutOfRangeException.
      Return SymbolsRootFolder.GetDirectories()(0).GetDirectories()(0).GetFiles("*.dwg")(0)
    End If
  End Function

  Private Shared ReadOnly Property SymbolsRootFolder As System.IO.DirectoryInfo
    Get
      Return New System.IO.DirectoryInfo(Applications.Application.Current.Folders.StartupPath("Symbols"))
    End Get
  End Property

  Public Function SelectedSymbolToolset(Symbol As Symbol) As Toolset

    ' Builds a separate toolset named "SymbolEditor" that holds only an empty Model tab.
    Dim myToolset = New Toolset("SymbolEditor")

    Dim tab = New RibbonTab("TabModel", "Model")
    myToolset.Ribbon.Tabs.Add(tab)

    Return myToolset
  End Function

  Sub Action(cmd As String, arg As Object) Implements ITool.Action
    ' Lower-casing makes command matching case-insensitive; unrecognised commands reach the Exit
    ' Sub below, and "setins" jumps to a label that returns at once.
    Select Case cmd.ToLowerInvariant
      Case "setins" : GoTo ParseInsertionCommand
      Case "selectedsymbol" : GoTo ShowSymbolDialog
    End Select

    Exit Sub

ShowSymbolDialog:
    RedrawDocument()
    ' The dialog opens at the last used file; Cancel leaves the selection, the button and the
    ' preview unchanged.
    Dim dlg = New Global.VelmeMex.Architectural.frmSelectSymbol(_building.ToolSettings.LastSelectedSymbolFile)
    If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

      SetSelectedSymbol(dlg.SelectedSymbol)

      _selectedSymbolButton.Image = dlg.SelectedSymbol.GetThumb32
      _selectedSymbolButton.Caption = $"{dlg.SelectedSymbol.Name} {dlg.SelectedSymbol.Title}"
      ' Tells the host to refresh the ribbon button, since its image and caption changed.
      RaiseEvent UpdateVisualisedToolset(_selectedSymbolButton, False)
    End If
    dlg.Dispose()
    Exit Sub

ParseInsertionCommand:
    Exit Sub

  End Sub

  Private Sub AddSymbol()
    Dim act As ActionManager = CType(document.ActiveLayOut.ActiveAction, ActionManager)
    Dim figures = New List(Of vdFigure)
    ' Uses the same point derivation as ActionDraw, so the symbol lands where the preview was
    ' drawn.
    Dim CurrentPoint As aPoint = GetCurrentPoint(act, figures)

    ' The preview centres the figures on a guideline-snapped point. This shifts the insertion
    ' point by minus the figures' centre to match: a centre at (2,1) and a snapped point at (10,5)
    ' give an insertion at (8,4).
    If CurrentPoint.Type = aPoint.PointType.SnappedToGuideline Then
      Dim extents = vdUtil.Figures.GetBoundingBox(_ActionFigures)
      Dim trans = New Matrix()
      trans.TranslateMatrix(-1 * extents.Center.TogPoint())
      Dim tp = New gPoint()

      trans.TransformPt(CurrentPoint.TogPoint(), tp)
      CurrentPoint.X = tp.x
      CurrentPoint.Y = tp.y
    End If

    Dim sym As Symbol

    ' The file path comes from the tool settings, which SetSelectedSymbol keeps equal to the
    ' selected symbol's file.
    sym = New Symbol(_selectedSymbol.Name, _building.ActiveFloor, New Point(CurrentPoint),
                     _building.ToolSettings.LastSelectedSymbolFile)
    sym.Title = _selectedSymbol.Title
    sym.Color = _symbolColor
    ' The symbol is not added here directly; the add to _building.Elements is wrapped as an
    ' undoable change and passed out through UndoableCommand.
    Dim cmd = New UndoCommands.ArchElementCommand(UndoableChange.AddToList(sym, _building.Elements),
                                                   strings.Get("Add"))
    RaiseEvent UndoableCommand(cmd)

    ' Registers guides for the new symbol right away, so the next placement can align to it
    ' without a new Activate.
    alignmentGuides.AddGuidesFor(sym)
  End Sub

  Private _selectedSymbol As SymbolInfo
  Private _symbolScale As Double = 1
  ''' <summary>
  ''' Held in degrees; ActionDraw converts it with Angle.DToR.
  ''' </summary>
  Private _symbolRotation As Double = 0
  Private _symbolColor As Color = Color.Black
  Private _selectedSymbolButton As Button

  Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) _
    Implements ITool.ProcessKeyStroke

    Dim scaleNumericUpDown = CType(_Toolset.GetTool("SymbolScale"), NumericUpDown)

    If Not lAlt And Not lCtrl And Not lShift Then
      If KeyCode = Keys.Escape Then
        DeactivateTool()
      End If

      ' Numpad plus and minus step the scale by 0.5 (1 becomes 1.5, then 2), clamp it to the
      ' spinner's limits, push the value to the spinner and notify the host before redrawing the
      ' preview.
      If KeyCode = Keys.Add Then
        _symbolScale += 0.5
        _symbolScale = System.Math.Max(scaleNumericUpDown.Min, _symbolScale)
        _symbolScale = System.Math.Min(scaleNumericUpDown.Max, _symbolScale)
        scaleNumericUpDown.Value = _symbolScale
        RaiseEvent UpdateVisualisedToolset(_Toolset.GetTool($"SymbolScale"), False)
        document.Redraw(True)
        Return
      ElseIf KeyCode = Keys.Subtract Then
        _symbolScale -= 0.5
        _symbolScale = System.Math.Max(scaleNumericUpDown.Min, _symbolScale)
        _symbolScale = System.Math.Min(scaleNumericUpDown.Max, _symbolScale)
        scaleNumericUpDown.Value = _symbolScale
        RaiseEvent UpdateVisualisedToolset(_Toolset.GetTool($"SymbolScale"), False)
        document.Redraw(True)
        Return
      End If
    End If

    ' Ctrl+R, or numpad multiply with no modifiers, turns the preview by 90 degrees, normalised by
    ' Angle.Sanitize.
    If IsRotateSymbolKeyCombination(lAlt, lCtrl, lShift, KeyCode) Then
      _symbolRotation = Angle.Sanitize(_symbolRotation + 90)
      scaleNumericUpDown.Value = _symbolScale
      document.Redraw(True)
      Return
    End If
  End Sub

  Private Function IsRotateSymbolKeyCombination(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) _
    As Boolean
    If lCtrl AndAlso Not lShift AndAlso Not lAlt AndAlso KeyCode = Keys.R Then Return True
    If Not lCtrl AndAlso Not lShift AndAlso Not lAlt AndAlso KeyCode = Keys.Multiply Then Return True
    Return False
  End Function


#Region "Methods relevant to undoing changes"

  ''' <summary>
  ''' Copies the insertion point, displaces the copy along the From-To line, and records one change
  ''' on InsertionPoint holding the new value and the old one.
  ''' </summary>
  Public Shared Function GetMoveChanges(FromPoint As aPoint, ToPoint As aPoint, Symbol As Symbol) _
    As List(Of UndoableChange)
    Dim ChangeList = New List(Of UndoableChange)

    Dim insP = New Point(Symbol.InsertionPoint)
    insP.Displace(New Geometry.Line(FromPoint, ToPoint))
    ChangeList.Add(
      New UndoableChange(Symbol, NameOf(Symbol.InsertionPoint), insP, Symbol.InsertionPoint))
    Return ChangeList
  End Function


  ''' <summary>
  ''' Maps a property-editor tool key, case-insensitively, to a symbol property path. The new value
  ''' comes from the toolset and the old one from the symbol. Unknown keys return an empty list.
  ''' </summary>
  Public Shared Function GetSymbolToolChanges(Toolset As Toolset, toolkey As String, e As ToolStateChangedEventArgs,
                                              Symbol As Symbol) _
    As List(Of UndoableChange)
    Dim ChangeList = New List(Of UndoableChange)
    Dim PropertyValue = Toolset.GetToolValue(toolkey, e)

    Select Case toolkey.ToLowerInvariant
      Case "symbolinsertionx" : ChangeList.Add(New UndoableChange(Symbol, "InsertionPoint.X", PropertyValue, Symbol.InsertionPoint.X))
      Case "symbolinsertiony" : ChangeList.Add(New UndoableChange(Symbol, "InsertionPoint.Y", PropertyValue, Symbol.InsertionPoint.Y))
      Case "symbolscale" : ChangeList.Add(New UndoableChange(Symbol, "Scale", PropertyValue, Symbol.Scale))
      Case "symbolrotation" : ChangeList.Add(New UndoableChange(Symbol, "Rotation", PropertyValue, Symbol.Rotation))
      Case "symbolcolor" : ChangeList.Add(New UndoableChange(Symbol, "Color", PropertyValue, Symbol.Color))
    End Select

    Return ChangeList
  End Function

#End Region

  Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
    ' The toolset state is updated before reading the value; a null value skips the field updates.
    Toolset.UpdateToolState(toolkey, e)

    Dim value = Toolset.GetToolValue(toolkey, e)
    If value Is Nothing Then Exit Sub

    If toolkey.ToLowerInvariant = "symbolscale" Then
      _symbolScale = CType(value, Double)
      RedrawDocument()
    End If

    If toolkey.ToLowerInvariant = "symbolcolor" Then
      _symbolColor = CType(value, Color)
      RedrawDocument()
    End If
  End Sub

  ''' <summary>
  ''' Tries the floor's existing snap points first. The pixel threshold is converted to drawing
  ''' units, so 8 pixels at a pixel size of 0.01 give 0.08. The first snap point within range is
  ''' returned as is, skipping grid and guide snapping. Guide figures are gathered on the returned
  ''' point's own AdditionalFigures, which ActionDraw merges.
  ''' </summary>
  Private Function GetCurrentPoint(act As VectorDraw.Actions.BaseAction, ByRef AdditionalFigures As List(Of vdFigure)) _
    As aPoint

    Dim CurrentPoint As aPoint = New aPoint(act.OrthoPoint, _building.LengthUnit)

    Dim ProximityThreshold = _building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize

    ' The first point in GetSnapPoints order inside the threshold wins, not the nearest one.
    For Each pnt In _building.ActiveFloor.GetSnapPoints()
      If pnt.Distance2D(CurrentPoint) < ProximityThreshold Then
        Return pnt
      End If
    Next

    ' Keeps the raw pointer position before grid and guide snapping change X and Y.
    CurrentPoint.UnsnappedPoint = New Point(CurrentPoint.X, CurrentPoint.Y)

    If _building.SnapSettings.SnapToGrid Then
      CurrentPoint.SnapToGrid(_building.SnapSettings.GridStep)
    End If

    If _building.SnapSettings.SnapToObjects Then
      TestSnapToAlignmentLines(CurrentPoint)
    End If

    Return CurrentPoint
  End Function

  Private Function TestSnapToAlignmentLines(ByRef pt As aPoint) As Boolean
    ' Guides are matched against the point after grid snapping. A horizontal guide sets Y and a
    ' vertical one sets X, so a match on both snaps to their crossing. When two guides of the same
    ' kind match, the last one applied wins.
    Dim guides = alignmentGuides.GetGuidelines(pt)
    For Each g In guides
      g.Snap(pt)
    Next

    For Each g In guides
      ' For each matched guide, draws a green line from the source symbol's centre to the point
      ' and a green box around that symbol.
      pt.AdditionalFigures.Add(g.GetActionDrawLine(pt).ToVdline(document, Color.FromArgb(0, 255, 0)))
      pt.AdditionalFigures.Add(ActionDrawFigures.GetBox(document, g.Source.BoundingBox, Color.FromArgb(0, 255, 0)))
    Next

    Return guides.Any
  End Function

  Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) _
    As ActionDrawResult Implements ITool.ActionDraw
    If ViewAction Then Return New ActionDrawResult

    Dim act As BaseAction = CType(action, ActionManager)

    Dim additionalFigures = New List(Of vdFigure)

    ' The transform is built step by step: scale, then rotation unless the point lies on a wall
    ' line, then centring when snapped to a guideline, then translation to the point.
    Dim CurrentPoint = GetCurrentPoint(act, additionalFigures)

    Dim trans As New Matrix
    Dim result = New ActionDrawResult
    result.Figures = _ActionFigures
    trans.ScaleMatrix(_symbolScale, _symbolScale, _symbolScale)

    ' OnWallLine is set to "mid" by the wall and room contact tests; such points skip the user
    ' rotation.
    If CurrentPoint.OnWallLine <> "" Then
    Else
      trans.RotateZMatrix(Angle.DToR(_symbolRotation, False))
    End If

    If CurrentPoint.Type = aPoint.PointType.SnappedToGuideline Then
      Dim extents = vdUtil.Figures.GetBoundingBox(result.Figures)
      trans.TranslateMatrix(-1 * extents.Center.TogPoint())
    End If

    trans.TranslateMatrix(CurrentPoint.TogPoint())

    ' Under unit tests, returns the untransformed figure list without rendering anything.
    If VelmeMex.TSystem.UnitTestsUtil.InUnitTests Then Return result

    For Each f In result.Figures
      ' Attribute definitions in the symbol file are left out of the preview.
      If TypeOf f Is vdAttribDef Then
        Continue For
      End If

      ' Each figure is cloned before it is transformed, so _ActionFigures keeps its original
      ' coordinates for the next frame and for AddSymbol.
      Dim cloned As vdFigure = CType(CType(f, vdPrimary).Clone(document), vdFigure)
      cloned.PenColor.IsForGround = True
      cloned.Transformby(trans)
      cloned.Draw(act.Render)
    Next

    'Draw auxiliary figures

    additionalFigures.AddRange(CurrentPoint.AdditionalFigures)

    If Me._building.SnapSettings.SnapToGrid Then
      ' With grid snapping on, an X mark of size 10 shows the snapped point.
      Dim markFigs = ActionDrawFigures.GetMarkX(document, CurrentPoint, Color.Black, 10)
      additionalFigures.AddRange(markFigs)
    End If

    For Each f In additionalFigures
      f.Draw(act.Render)
    Next

    Return result

  End Function

  Private ReadOnly Property AutoRotateOnWalls As Boolean
    Get
      ' Masks the modifier keys down to Alt, so this is false whenever Alt is held, whatever other
      ' modifiers are down.
      Dim eKeys = Control.ModifierKeys And Keys.Alt

      Dim isOnlyAlt = eKeys = Keys.Alt

      Return Not isOnlyAlt
    End Get
  End Property

  ReadOnly Property Name As String Implements ITool.Name
    Get
      Return "SymbolTool"
    End Get
  End Property

  ReadOnly Property TypeOfElementsCreated() As Type Implements ITool.TypeOfElementsCreated
    Get
      Return GetType(Symbol)
    End Get
  End Property

#End Region


#Region "Private methods"

#Region "Mouse pointer contact testing"


  ''' <summary>
  ''' Accepts a wall only when the point is outside it but within 0.5 of its face: for a thickness
  ''' of 0.2, distances from the middle line in (0.1, 0.6). It works from the nearer face, and the
  ''' right face wins ties. It draws 0.05-step ticks out from the face and moves the point to the
  ''' last tick. The first accepted wall returns True; a wall with no face projection ends the
  ''' search with False.
  ''' </summary>
  Function TestWallContact(ByRef CurrentPoint As aPoint, ByRef AdditionalFigures As List(Of vdFigure)) As Boolean
    Dim clTs = 0.5
    For Each wl In _Walls
      Dim proj = CurrentPoint.GetProjection(wl.MiddleLine, False)
      If proj Is Nothing Then Continue For
      Dim Distance = CurrentPoint.Distance2D(proj)
      If Not Distance < clTs + wl.Thickness / 2 Then Continue For
      If Distance <= wl.Thickness / 2 Then Continue For

      Dim leftProj = CurrentPoint.GetProjection(wl.LeftLine, False)
      Dim rightProj = CurrentPoint.GetProjection(wl.RightLine, False)

      Dim finDistance As Double = 0
      Dim finPoint As Point = Nothing
      Dim finAngle As Double = 0
      Dim IsRightSide As Boolean = False

      If leftProj Is Nothing AndAlso rightProj Is Nothing Then
        Return False
      ElseIf rightProj Is Nothing Then
        IsRightSide = False
      ElseIf leftProj Is Nothing Then
        IsRightSide = True
      Else
        IsRightSide = CurrentPoint.Distance2D(leftProj) >= CurrentPoint.Distance2D(rightProj)
      End If

      If Not IsRightSide Then
        finDistance = CurrentPoint.Distance2D(leftProj)
        finPoint = leftProj
        finAngle = wl.LeftLine.Angle
        CurrentPoint.WallLine = wl.LeftLine
      Else
        finDistance = CurrentPoint.Distance2D(rightProj)
        finPoint = rightProj
        finAngle = wl.RightLine.Angle
        CurrentPoint.WallLine = wl.RightLine
      End If

      ' Integer conversion rounds the distance to whole 0.05 steps: 0.23 gives 4.6, rounded to 5
      ' ticks at offsets 0 to 0.25.
      Dim rl As Integer = finDistance / 0.05
      Dim rds As vdLine = Nothing

      Dim rlPoint As Point = Nothing
      Dim tPar As Double = 0

      Dim StartPoint As gPoint = Nothing
      Dim endPoint As gPoint = Nothing
      Dim aGrads As Double = 0

      Dim txCenter As gPoint
      Dim ftext As vdText

      For rp = 0 To rl
        tPar = rp * 0.05
        rlPoint = finPoint.Polar(finAngle + System.Math.PI / 2, rp * 0.05)

        If rp = 0 Then
          ' A grey circle, 5 pixels in radius, marks the face point, which is also stored in
          ' ExtraProperties.
          Dim c = New vdCircle(document, rlPoint.TogPoint, document.ActiveLayOut.PixelSize * 5)
          c.PenColor.SystemColor = Color.Gray
          AdditionalFigures.Add(c)
          CurrentPoint.ExtraProperties = rlPoint
        End If

        rds = New vdLine(document, rlPoint.Polar(finAngle, 0.3).TogPoint, rlPoint.Polar(finAngle + System.Math.PI, 0.3).TogPoint)

        aGrads = rds.EndPoint.GetAngle(rds.StartPoint)

        If rp = 0 Then StartPoint = rds.EndPoint
        If rp = rl Then endPoint = rds.EndPoint

        rds.PenColor.SystemColor = Color.LightGray
        AdditionalFigures.Add(rds)
      Next


      txCenter = gPoint.MidPoint(StartPoint, endPoint)
      aGrads += System.Math.PI
      txCenter = txCenter.Polar(aGrads, 0.4)
      ' The label counts 5 cm per tick, so one unit is read as a metre: 5 ticks read "25cm". It
      ' sits 0.4 beyond the midpoint of the first and last tick ends.
      ftext = New vdText(document, (rl * 5).ToString("N0") & "cm", txCenter, 0.15, CType(6, VdConstHorJust), CType(100, VdConstVerJust))
      ftext.PenColor.SystemColor = Color.Gray
      AdditionalFigures.Add(ftext)

      ' The last tick, where the point now sits, is highlighted green and drawn heavier.
      rds.PenColor.SystemColor = Color.LightGreen
      rds.LineWeight = 80

      CurrentPoint.OnWallLine = "mid"
      CurrentPoint.X = rlPoint.X
      CurrentPoint.Y = rlPoint.Y
      CurrentPoint.TopMostElement = wl
      Return True
    Next

    Return False
  End Function

  ''' <summary>
  ''' Same tick ruler as TestWallContact, but for room polyline segments within 0.5. The ticks run
  ''' from the projection toward the pointer, and the point moves to the last tick. WallLine becomes
  ''' that tick's line. The first segment in range returns True.
  ''' </summary>
  Function TestRoomContact(ByRef CurrentPoint As aPoint, ByRef AdditionalFigures As List(Of vdFigure)) As Boolean

    Dim clTs = 0.5
    For Each rm In _Rooms
      For Each seg In rm.Polyline.LineSegments
        Dim proj = CurrentPoint.GetProjection(seg, False)
        If proj Is Nothing Then Continue For
        Dim Distance = CurrentPoint.Distance2D(proj)
        If Not Distance < clTs Then Continue For

        Dim tAngle As Double = proj.GetAngle(CurrentPoint)

        Dim rl As Integer = Distance / 0.05
        Dim rds As vdLine = Nothing

        Dim rlPoint As Point = Nothing
        Dim tPar As Double = 0

        For rp = 0 To rl
          tPar = rp * 0.05
          rlPoint = proj.Polar(tAngle, rp * 0.05)

          rds = New vdLine(document, rlPoint.Polar(tAngle + System.Math.PI / 2, 0.3).TogPoint, rlPoint.Polar(tAngle - System.Math.PI / 2, 0.3).TogPoint)
          rds.PenColor.SystemColor = Color.LightGray
          AdditionalFigures.Add(rds)
        Next

        rds.PenColor.SystemColor = Color.LightGreen
        rds.LineWeight = 80

        CurrentPoint.OnWallLine = "mid"
        CurrentPoint.X = rlPoint.X
        CurrentPoint.Y = rlPoint.Y
        CurrentPoint.TopMostElement = rm
        CurrentPoint.WallLine = New Geometry.Line(New Point(rds.StartPoint.x, rds.StartPoint.y), New Point(rds.EndPoint.x, rds.EndPoint.y))
        Return True
      Next

    Next

    Return False
  End Function
#End Region

#Region "UI"

  Public Sub MouseDown(e As Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
  End Sub

  ''' <summary>
  ''' The order matters: view actions are ignored, then the mouse-up that closes the context menu is
  ''' consumed, then right opens the menu and left inserts. Other buttons do nothing.
  ''' </summary>
  Sub MouseUp(e As Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
    If ViewAction Then Exit Sub

    If _ContextMenuIsVisible Then
      _ContextMenuIsVisible = False
      Exit Sub
    End If

    If e.Button = MouseButtons.Right Then
      _ContextMenuIsVisible = True
      _ContextMenu.Show(Cursor.Position)
      Exit Sub
    End If

    If e.Button = MouseButtons.Left Then
      AddSymbol()
    End If

  End Sub

  Private Sub ArrowClick(sender As Object, e As EventArgs)
    DeactivateTool()
  End Sub


  Private Sub InitializeContextMenu()
    _ContextMenu = New ContextMenuStrip
    ' The single "Finish" item deactivates the tool through ArrowClick.
    _CMArrow = New ToolStripMenuItem(strings.Get("Finish"), Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))

    _ContextMenu.Items.Add(_CMArrow)

    AddHandler _CMArrow.Click, AddressOf ArrowClick

  End Sub

  Private Sub SetCursor(Cursor As CursorType)
    _vd.SetCursor(Cursor)
  End Sub

  Private Sub ContextMenu_Opened(sender As Object, e As EventArgs)

  End Sub

#End Region

  Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures

  End Sub

  Public Sub InitializePropertyGrid(pg As XPropertyGrid, Selection As List(Of Element)) Implements ITool.InitializePropertyGrid
    ' Item(0) throws ArgumentOutOfRangeException on an empty selection, and the cast fails if the
    ' first element is not a Symbol.
    Dim s As Symbol = CType(Selection.Item(0), Symbol)

    Dim lst = New List(Of String)
    ' A single selection shows every symbol property; a multiple selection shows only scale,
    ' rotation and colour.
    If Selection.Count = 1 Then
      lst.AddRange({"Name", "Title", "File", "InsertionPointX", "InsertionPointY", "Rotation", "Scale", "Color"})
    Else
      lst.AddRange({"Scale", "Rotation", "Color"})
    End If

    pg.Initialize(lst, True)
  End Sub

  Public Sub PrefilterCommand(cmd As Command) Implements ITool.PrefilterCommand

  End Sub

#Region "Alignment lines detection"

  ''' <summary>
  ''' Gets a list of alignment guidelines, derived from other symbols.
  ''' </summary>
  Private Function GetAlignmentGuides() As List(Of AlignmentGuide)
    ' Builds a middle horizontal and vertical guide for every symbol on the active floor, without
    ' the duplicate filtering that AlignmentGuideList.AddGuidesFor applies.
    Dim activeFloor = _building.ActiveFloor
    Dim symbols = _building.Elements.OfType(Of Symbol) _
      .Where(Function(e) e.Floor Is activeFloor).ToList
    Dim guides = New List(Of AlignmentGuide)
    symbols.ForEach(
      Sub(s)
        guides.Add(New HorizontalAlignmentGuide(s.BoundingBox.Center.Y, HorizontalAlignmentGuide.HorGuideType.Middle, s))
        guides.Add(New VerticalAlignmentGuide(s.BoundingBox.Center.X, VerticalAlignmentGuide.VerGuideType.Middle, s))
      End Sub)
    Return guides
  End Function

  Private Sub AddGuide(guides As List(Of AlignmentGuide), guide As AlignmentGuide)
  End Sub


  ''' <summary>
  ''' Created with the default clearance of 0.05, and filled by Activate and AddSymbol.
  ''' </summary>
  Private alignmentGuides As AlignmentGuideList = New AlignmentGuideList()

#End Region


  Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument
    Me.document = document
  End Sub

  Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave
  End Sub

#End Region

  ''' <summary>
  ''' Base of the guides. Distance measures along one axis only. Snap overwrites that axis and marks
  ''' the point SnappedToGuideline, which makes ActionDraw and AddSymbol centre the figures on it.
  ''' </summary>
  Public MustInherit Class AlignmentGuide
    Public Source As Symbol

    Public MustOverride Function Distance(point As Point) As Double
    Public MustOverride Function Distance(coordinate As Double) As Double
    Public MustOverride Sub Snap(point As aPoint)

    Public Function GetActionDrawLine(point As Point) As Geometry.Line
      ' Runs from the source symbol's bounding-box centre to the point, and is drawn as the green
      ' guide line in the preview.
      Return New Geometry.Line(Source.BoundingBox.Center, point)
    End Function
  End Class

  Public Class HorizontalAlignmentGuide
    Inherits AlignmentGuide

    Public Y As Double
    Public [Type] As HorGuideType

    Public Sub New(y As Double, type As HorGuideType, symbol As Symbol)
      Me.Y = y
      Me.Type = type
      Source = symbol
    End Sub

    Public Overrides Function Distance(point As Point) As Double
      ' Only the vertical offset counts, so a point far away along X still matches.
      Return System.Math.Abs(point.Y - Y)
    End Function

    Public Overrides Function Distance(coordinate As Double) As Double
      Return System.Math.Abs(coordinate - Y)
    End Function

    Public Overrides Sub Snap(point As aPoint)
      point.Type = aPoint.PointType.SnappedToGuideline
      point.Y = Y
    End Sub

    Public Enum HorGuideType As Integer
      Top = 0
      Middle = 1
      Bottom = 2
    End Enum
  End Class

  Public Class VerticalAlignmentGuide
    Inherits AlignmentGuide

    Public X As Double
    Public [Type] As VerGuideType

    Public Sub New(x As Double, type As VerGuideType, symbol As Symbol)
      Me.X = x
      Me.Type = type
      Source = symbol
    End Sub

    Public Overrides Function Distance(point As Point) As Double
      Return System.Math.Abs(point.X - X)
    End Function

    Public Overrides Function Distance(coordinate As Double) As Double
      Return System.Math.Abs(coordinate - X)
    End Function

    Public Overrides Sub Snap(point As aPoint)
      point.Type = aPoint.PointType.SnappedToGuideline
      point.X = X
    End Sub

    Public Enum VerGuideType As Integer
      Left = 0
      Middle = 1
      Right = 2
    End Enum
  End Class

  ''' <summary>
  ''' Holds the guides for the active floor and filters near-duplicates on each axis by
  ''' clearanceThreshold.
  ''' </summary>
  Public Class AlignmentGuideList
    Private clearanceThreshold As Double
    Private guides As List(Of AlignmentGuide) = New List(Of AlignmentGuide)

    Public Sub New(Optional clearanceThreshold As Double = 0.05)
      Me.clearanceThreshold = clearanceThreshold
    End Sub

    Public Sub Initialize(building As Building)
      ' Clears first, so repeated activations do not pile up guides from earlier floors or
      ' sessions.
      guides.Clear()
      Dim activeFloor = building.ActiveFloor
      Dim symbols = building.Elements.OfType(Of Symbol) _
        .Where(Function(e) e.Floor Is activeFloor).ToList
      symbols.ForEach(Sub(s) AddGuidesFor(s))
    End Sub

    Public Function AddGuidesFor(symbol As Symbol) As List(Of AlignmentGuide)
      Dim newGuides = New List(Of AlignmentGuide)
      ' Each axis is checked on its own. With a guide at Y=2.00 and a threshold of 0.05, a new
      ' centre at 2.03 adds no horizontal guide, while one at 2.06 does. Returns only the guides
      ' just added.
      If Not guides.OfType(Of HorizontalAlignmentGuide).Any(Function(g) g.Distance(symbol.BoundingBox.Center.Y) < clearanceThreshold) Then
        newGuides.Add(New HorizontalAlignmentGuide(symbol.BoundingBox.Center.Y, HorizontalAlignmentGuide.HorGuideType.Middle, symbol))
      End If
      If Not guides.OfType(Of VerticalAlignmentGuide).Any(Function(g) g.Distance(symbol.BoundingBox.Center.X) < clearanceThreshold) Then
        newGuides.Add(New VerticalAlignmentGuide(symbol.BoundingBox.Center.X, VerticalAlignmentGuide.VerGuideType.Middle, symbol))
      End If
      guides.AddRange(newGuides)
      Return newGuides
    End Function

    Public Function GetGuidelines(point As Point) As List(Of AlignmentGuide)
      ' The fixed 0.05 match distance is in drawing units, not pixels, and is separate from
      ' clearanceThreshold.
      Return guides.Where(Function(g) g.Distance(point) < 0.05).ToList
    End Function
  End Class

End Class

End Namespace
