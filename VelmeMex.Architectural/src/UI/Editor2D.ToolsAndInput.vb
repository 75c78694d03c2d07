' Turns command names into tool instances, routes commands and mouse and keyboard input to the
' active tool, and imports a building model from a project file into the editor. Tool names map to
' factory lambdas, and names not in that table fall through to _ExtraTools, which is also
' consulted for deletion checks, command prefiltering and finishing imported elements. Mouse
' events go to _ActiveTool, with the _ProcessingMouseUp flag dropping mouse-down and mouse-up
' events that arrive while a mouse-up is still being handled. Key strokes first handle zoom
' shortcuts and snap toggles, then always reach the active tool as well.
Imports System.IO
Imports System.Globalization
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Lines
Imports VelmeMex.Architectural.Serialization.Out
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Tools.Beams
Imports VelmeMex.Architectural.Tools.Columns
Imports VelmeMex.Architectural.Tools.ThermalBridges
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Data
Imports VelmeMex.Drawings
Imports VelmeMex.Localization
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports vdControls
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports InputType = VelmeMex.Architectural.Tools.InputType

Namespace UI

Partial Public NotInheritable Class Editor2D
  Implements IReceivesActions
  Implements IHasToolSet
  Implements IDataChanger
  Implements IRaisesGenericEvent
  Implements IHasHelp

#Region "Private fields"

#End Region

#Region "Getting and activating tools"


  ''' <summary>
  ''' The dictionary is rebuilt on every call, so each call returns a new tool instance. Lookup
  ''' ignores case because the keys are lowercase and the name is lowercased, e.g. "WallTool"
  ''' becomes "walltool" and yields a new WallTool; any name missing from the table is handed to
  ''' _ExtraTools.CreateTool unchanged.
  ''' </summary>
  Private Function CreateTool(toolName As String) As ITool

    'Delegate for zoom tools
    Dim CreateZoomer = Function()
                         ' All zoom and pan names share this factory, so "zoomin", "zoomout",
                         ' "pan" and the rest each get a fresh Zoomer; the name itself is not
                         ' passed to the Zoomer.
                         Return New Zoomer(_vd, _StatusLabel, Language)
                       End Function

    Dim toolFactories = New Dictionary(Of String, Func(Of ITool)) From {
                {"arrowtool", Function() New ArrowTool(_vd, _Building, _StatusLabel, Language, _ExtraTools, ToolSet)},
                {"zoomtool", CreateZoomer},
                {"zoomextends", CreateZoomer},
                {"zoomwindow", CreateZoomer},
                {"pan", CreateZoomer},
                {"zoomin", CreateZoomer},
                {"zoomout", CreateZoomer},
                {"walltool", Function() New WallTool(_vd, _Building, _StatusLabel, Units, Language, _ExtraTools.ToolProperties)},
                {"doortool", Function() New DoorTool(_vd, _Building, _StatusLabel, Units, Language, _ExtraTools.ToolProperties)},
                {"windowtool", Function() New WindowTool(_vd, _Building, _StatusLabel, Units, Language, _ExtraTools.ToolProperties)},
                {"roomtool", Function() New RoomTool(_vd.BaseControl, _Building, _StatusLabel, _ExtraTools.ApplicationCaresAboutFlats, _ExtraTools)},
                {"dimensiontool", Function() New DimensionTool(_vd, _Building, _StatusLabel, Language, _ExtraTools)},
                {"texttool", Function() New Tools.TextTool(_vd, _Building, _StatusLabel, Language)},
                {"annotationtool", Function() New AnnotationTool(_vd, _Building, _StatusLabel)},
                {"polylinetool", Function() New PolylineTool(_vd.BaseControl, _Building, _StatusLabel)},
                {"rectangletool", Function() New RectangleTool(_vd, _Building, _StatusLabel)},
                {"circletool", Function() New CircleTool(_vd, _Building, _StatusLabel)},
                {"columntool", Function() New ColumnTool(_vd, _Building, _StatusLabel, Units, Language)},
                {"beamtool", Function() New BeamTool(_vd, _Building, _StatusLabel, Units, Language)},
                {"slabtool", Function() New SlabTool(_vd.BaseControl, _Building, _StatusLabel)},
                {"thermalbridgetool", Function() New ThermalBridgeTool(_vd, _Building, _StatusLabel, _ExtraTools)},
                {"rooftool", Function() New RoofTool(_vd.BaseControl, _Building, _StatusLabel, _ExtraTools)},
                {"blocktool", Function() New BlockTool(_vd, _Building, _StatusLabel, _ExtraTools)},
                {"symboltool", Function() New SymbolTool(_vd, _Building, _StatusLabel)}
              }
    If toolFactories.ContainsKey(toolName.ToLowerInvariant()) Then
      Return toolFactories(toolName.ToLowerInvariant())()
    Else
      Return _ExtraTools.CreateTool(toolName)
    End If
  End Function


  ''' <summary>
  ''' Tool names activate a tool; pan goes through Action, which also starts the engine's pan.
  ''' Everything else is matched in lowercase, while Case Else re-raises the command with its
  ''' original casing.
  ''' </summary>
  Private Sub GenericEventHandler(cmd As String, ByRef arg As Object)
    ' "pan" is a tool name but is kept out of ActivateTool so it reaches the Select below and goes
    ' through Action; every other tool name is activated in lowercase.
    If ToolNames.Contains(cmd.ToLowerInvariant) AndAlso cmd.ToLowerInvariant <> "pan" Then
      ActivateTool(cmd.ToLowerInvariant, Nothing)
    Else

      Select Case cmd.ToLowerInvariant
        Case "editopacity2d"
          Action(cmd, Nothing)

        Case "zoomextends", "zoomwindow", "pan"
          Action(cmd, arg)

        ' arg is ByRef, so the caller receives the editor's Units through it.
        Case "getunits"
          arg = Units

        ' The literal is lowercased so it can match the lowercased cmd; the event is re-raised
        ' under a distinct name with the "_2D" suffix.
        Case "SelectAndFocusElementByName".ToLowerInvariant
          RaiseEvent GenericEvent(Me, "SelectAndFocusElementByName_2D", arg)

        Case Else
          ' Unmatched commands are forwarded with their original casing and the same ByRef arg, so
          ' a listener can write a result back.
          RaiseEvent GenericEvent(Me, cmd, arg)

      End Select

    End If
  End Sub

  Private Sub CanDeleteElementHandler(element As Element, ByRef lok As Boolean, ByRef reasons As String)
    ' reasons is passed through ByRef, so any explanation _ExtraTools writes reaches the caller
    ' together with the verdict in lok.
    lok = _ExtraTools.CanDeleteElement(element, reasons)
  End Sub

  ''' <summary>
  ''' Retrieves the current or active tool.
  ''' </summary>
  ''' <param name="ToolName">The name of the tool to retrieve.</param>
  ''' <param name="Tool">The retrieved tool.</param>
  ''' <remarks>Special tool names are <current> and <active>.</remarks>
  Private Sub GetTool_Handler(ToolName As String, ByRef Tool As ITool)

    Select Case ToolName.ToLowerInvariant
      Case "<current>", "<active>"
        Tool = _ActiveTool
      Case Else
        ' When GetTool finds nothing, Tool keeps whatever value the caller passed in rather than
        ' being set to Nothing.
        Dim t As ITool = GetTool(ToolName)
        If t IsNot Nothing Then
          Tool = t
        End If
    End Select
  End Sub

#End Region

#Region "Deactivating tools"

  Private Sub SketchAsPreview_Handler(selection As List(Of Element))
    ActiveFloorSketch.SketchAsPreview(selection)
  End Sub

  Private Sub DeactivateToolHandler(selectedElements As List(Of Element))
    ' Resets the active tool, puts the arrow tool's button in the checked state and unchecks the
    ' current tool's button when that button is a StateButton, then switches to the arrow tool.
    ' The given selection is applied only after that switch, replacing the current selection; a
    ' Nothing list leaves the selection as it is.
    _ActiveTool.Reset()

    'Deactivate all other tools
    Dim stateButtonArrow = CType(_toolset.GetTool("ArrowTool"), StateButton)
    Dim currentButton = _toolset.GetTool(_ActiveTool.Name)
    Dim currentStateButton As StateButton = Nothing
    If TypeOf currentButton Is StateButton Then
      currentStateButton = CType(_toolset.GetTool(_ActiveTool.Name), StateButton)
    End If
    stateButtonArrow.Checked = True
    If currentStateButton IsNot Nothing Then
      currentStateButton.Checked = False
    End If
    Action("ArrowTool", Nothing)
    If selectedElements IsNot Nothing Then
      _Building.ActiveFloor.SetSelected(selectedElements, SelectionModifier.ReplaceCurrentSelection, True)
    End If
  End Sub

#End Region

#Region "Floor plan update"

  Private Sub UpdateFloorPlanHandler(FitNorthAngle As Boolean)
    RaiseEvent UpdateVisualisedToolset(ToolSet, False)
  End Sub

  Private Sub UpdateAdjacentFloorsHandler()
    ActiveFloorSketch.UpdateAdjacentFloorPlans()
  End Sub

#End Region

#Region "Building"

  Friend Sub ImportBuildingModel(Optional projectFile As String = "")

    ' With no path given, the user must confirm and then pick a file; the filter lists the import
    ' extensions minus this application's own project extensions with their dots stripped, e.g.
    ' import {"abc","xyz"} and project {".abc"} give "*.xyz".
    If String.IsNullOrWhiteSpace(projectFile) Then
      Dim answer As MsgBoxResult = MsgBox(_Strings.LocalizedString("ImportBuildingConfirm"),
                                          MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo,
                                          _Strings.LocalizedString("ImportBuilding"))
      If answer = MsgBoxResult.No Then
        Return
      End If

      Dim importFileTypes = BuildingImporter.FileExtensionsWithBuildingModel()

      Dim projectFileTypes = VelmeMex.Applications.Application.Current.FileExtensions
      Dim uniqueFileTypes As IEnumerable(Of String) = importFileTypes.Except(projectFileTypes.[Select](Function(x) x.Replace(".", "")))

      Dim fileTypeString = String.Join(";", uniqueFileTypes.Select(Function(ext) "*." & ext).ToArray())

      projectFile = VelmeMex.Applications.WindowsForms.Dialogs.SelectFile(_Strings.LocalizedString("SelectProjectFile"), "", "VelmeMex Project Files|" & fileTypeString, "")
    End If

    ' A cancelled dialog or an empty path stops here, before anything in the building has been
    ' changed.
    If String.IsNullOrWhiteSpace(projectFile) Then
      Return
    End If

    _Container.Cursor = Cursors.WaitCursor
    Dim waitForm As New WaitForm(_Strings.LocalizedString("ImportingBuilding"),
                                 _Strings.LocalizedString("ImportingBuilding"), WaitForm.WaitImages.ArrowWait, 0)
    ' The wait form is not shown under unit tests, but it is still closed in Finally.
    If Not UnitTestsUtil.InUnitTests Then
      waitForm.Show()
    End If

    Try
      'Before importing the new model, remove all other floors.
      For Each existingFloor As Floor In _Building.Floors.ToArray
        Dim cmd As New DeleteFloorCommand(_Building, existingFloor, _Strings.LocalizedString("DeleteFloor"))
        HandleToolCommand(cmd)
      Next

      Dim importer = New BuildingImporter(_Building, _ExtraTools.GetFlatManager())
      importer.ImportFromFile(projectFile)

      ' Each imported floor is replaced by the application-specific floor that _ExtraTools returns
      ' for it; the collection is cleared and then refilled with those mapped floors.
      Dim FloorMapping = _Building.Floors.ToDictionary(Function(f) f, Function(f) _ExtraTools.GetAppSpecificFloor(f))

      _Building.Floors.Clear()
      For Each f As Floor In FloorMapping.Values
        _Building.Floors.Add(f)
      Next

      _Building.Elements.ToList().ForEach(
        Sub(e As Element)
          _ExtraTools.FinishImportedElement(e)
        End Sub)

      'Finish room and flat definitions
      Dim undoChanges = New List(Of UndoableChange)
      ' Augmentation of rooms and then of all other elements collects undoable changes in a single
      ' list, which is run as one Command only when it is not empty.
      _Building.Rooms.ToList.ForEach(
        Sub(r As Room)
          _ExtraTools.GetAugmentedObject(r, undoChanges)
        End Sub)


      'Finish other definitions

      For Each elt In _Building.Elements
        _ExtraTools.GetAugmentedObject(elt, undoChanges)
      Next


      If undoChanges.Count > 0 Then
        Dim undoCmd As New Command(undoChanges, "", Nothing, Nothing)
        undoCmd.Execute(False)
      End If

      ' Geometry is initialised only after elements have been finished and augmented, and before
      ' the resketch and tree-reload events are raised.
      _Building.InitializeGeometry(New List(Of Element))

      RaiseEvent GenericEvent(Me, "ResketchAll", True)
      RaiseEvent GenericEvent(Me, "ReloadConstructionTypesTree", True)

      ' The first flat, room and floor become active when any exist; an empty collection leaves
      ' that active object unchanged.
      If _Building.Flats.Count > 0 Then
        _Building.ActiveFlat = _Building.Flats(0)
      End If
      If _Building.Rooms.Count > 0 Then
        _Building.ActiveRoom = _Building.Rooms(0)
      End If

      If _Building.Floors.Count > 0 Then
        _Building.ActiveFloor = _Building.Floors(0)
      End If

      _FloorManager.ReloadFloors()


    Finally
      ' Runs even when the import throws, so the cursor is restored and the wait form closed; the
      ' exception still propagates, and the UI updates after the Try are then skipped.
      _Container.Cursor = Cursors.Arrow
      waitForm.Close()
    End Try

    'Update the UI
    ConstructionTypeModified(_Building.ConstructionTypes.FirstOrDefault, "")
    OpeningTypeModified(_Building.OpeningTypes.FirstOrDefault, "")

  End Sub

#End Region

#Region "ActionDraw - MouseDown - MouseUp - MouseLeave"
  Friend Function vdActionDraw(ByVal sender As System.Object, ByVal action As System.Object,
                               ByVal isHideMode As Boolean, ByRef Cancel As Boolean) As ActionDrawResult

    Return _ActiveTool.ActionDraw(sender, action, isHideMode, Cancel)

  End Function

  Friend Sub vdMouseDown(ByVal e As MouseEventArgs, ByRef cancel As Boolean)
    ' Mouse-downs that arrive while a mouse-up is being processed are ignored.
    If _ProcessingMouseUp Then
      Return
    End If
    _ActiveTool.MouseDown(e, cancel)
  End Sub

  Friend Sub vdMouseUp(ByVal e As MouseEventArgs, ByRef cancel As Boolean)
    If _ProcessingMouseUp Then
      Return
    End If

    ' While recording is on and the engine is not in a view action such as zoom or pan, each click
    ' is logged as a script line using invariant N3 formatting, e.g. a point at (1.5, 2) gives
    ' "p.Editor2DClick(1.500, 2.000)".
    If _recordedActions IsNot Nothing Then
      If Not ViewAction Then
        Dim p As New VelmeMex.Geometry.Point(Document.ActiveLayOut.ActiveAction.OrthoPoint, _Building.LengthUnit, -1)
        _recordedActions.Add($"p.{NameOf(Editor2D)}Click({p.X.ToString("N3", CultureInfo.InvariantCulture)}, {p.Y.ToString("N3", CultureInfo.InvariantCulture)})")
      End If
    End If

    ' The flag brackets the tool's MouseUp so that nested mouse events raised during its handling
    ' are dropped by the guards above.
    _ProcessingMouseUp = True
    _ActiveTool.MouseUp(e, cancel)
    _ProcessingMouseUp = False
  End Sub

  Friend Sub UnitTestsUpdateContextMenu()
    ' Finds the first method of any visibility on the active tool whose name contains
    ' "contextmenu_opening", ignoring case, and invokes it with this editor as sender and Nothing
    ' as arguments; nothing happens when no such method exists.
    Dim mInfo = ActiveTool.GetType().GetMethods(
        System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Static)
    Dim contextMnuMethod = mInfo.FirstOrDefault(Function(m) m.Name.ToLowerInvariant().Contains("contextmenu_opening"))
    contextMnuMethod?.Invoke(ActiveTool, {Me, Nothing})
  End Sub

  Private ReadOnly Property ViewAction As Boolean
    Get
      Return Tools.Util.IsInViewAction(Document)
    End Get
  End Property

  Private Sub vdMouseLeave(ByVal e As System.EventArgs, ByRef cancel As Boolean)
    ' The status text is cleared before the tool sees the leave event.
    _StatusLabel.Text = ""
    _ActiveTool.MouseLeave(e, cancel)
  End Sub

#End Region

#Region "ProcessKeyStroke (handles snap settings and possibly deletion)"
  Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    ' While the property grid is editing, Delete is swallowed entirely and reaches neither the
    ' shortcuts nor the active tool.
    If _XPGrid.IsInEdit AndAlso KeyCode = Keys.Delete Then
      Return
    End If
    Select Case KeyCode
      Case Keys.A
        ReactivateLastTool()
      Case Keys.F2
        Action("ZoomIn", Nothing)
      Case Keys.F3
        Action("ZoomWindow", Nothing)
      Case Keys.F4
        Action("ZoomExtends", Nothing)
      Case Keys.F5
        Action("Pan", Nothing)
      Case Keys.F6
        Action("ZoomOut", Nothing)
      ' Each F key builds one UndoableChange whose new value is the negated setting and whose old
      ' value is the current one, e.g. SnapToGrid True gives new False and old True. It is raised
      ' as DataChanged, after which the toolset, the grid visibility and the drawing are
      ' refreshed.
      Case Keys.F7, Keys.F8, Keys.F9, Keys.F10, Keys.F11
        'This toggles the snap settings
        Dim undoChange As UndoableChange = Nothing
        Select Case KeyCode
          Case Keys.F7
            undoChange = New UndoableChange(_Building.SnapSettings, NameOf(_Building.SnapSettings.SnapToRulers),
                                            Not _Building.SnapSettings.SnapToRulers, _Building.SnapSettings.SnapToRulers, Nothing, "")
          Case Keys.F8
            undoChange = New UndoableChange(_Building.SnapSettings, NameOf(_Building.SnapSettings.Ortho),
                                            Not _Building.SnapSettings.Ortho, _Building.SnapSettings.Ortho, Nothing, "")
          Case Keys.F9
            undoChange = New UndoableChange(_Building.SnapSettings, NameOf(_Building.SnapSettings.SnapToObjects),
                                            Not _Building.SnapSettings.SnapToObjects, _Building.SnapSettings.SnapToObjects, Nothing, "")
          Case Keys.F10
            undoChange = New UndoableChange(_Building.SnapSettings, NameOf(_Building.SnapSettings.SnapToFloorPlan),
                                            Not _Building.SnapSettings.SnapToFloorPlan, _Building.SnapSettings.SnapToFloorPlan, Nothing, "")
          Case Keys.F11
            undoChange = New UndoableChange(_Building.SnapSettings, NameOf(_Building.SnapSettings.SnapToGrid),
                                            Not _Building.SnapSettings.SnapToGrid, _Building.SnapSettings.SnapToGrid, Nothing, "")
        End Select

        Dim cmd As New Command(undoChange, "Changed snap settings", Nothing, Nothing)
        RaiseEvent DataChanged(cmd, Me)
        _toolset.UpdateToolValuesFromObject(_Building, "")
        RaiseEvent UpdateVisualisedToolset(ModelTab, False)

        ActiveFloorSketch.Document.GridMeasure.Visible = _Building.ActiveFloor.GridVisible

        ActiveFloorSketch.RedrawDocument("Process key stroke")
    End Select

    ' Every key, including those handled above, is also passed to the active tool; the check is
    ' false when no tool is active.
    If TypeOf _ActiveTool Is ITool Then
      _ActiveTool.ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
    End If
  End Sub

  Private Sub ReactivateLastTool()
    ' Nothing happens when no tool has been remembered yet, when the remembered tool is the arrow
    ' tool, or when it is already active (compared ignoring case).
    If String.IsNullOrEmpty(_lastToolKey) Then
      Return
    End If
    If _lastToolKey.ToLowerInvariant() = "arrowtool" Then
      Return
    End If
    If _ActiveTool IsNot Nothing AndAlso _ActiveTool.Name.ToLowerInvariant = _lastToolKey.ToLowerInvariant Then
      Return
    End If
    ActivateTool(_lastToolKey, Nothing)
  End Sub

  Private Sub PreFilterCommand(c As Command)

    ' Nothing and empty commands pass unchanged. Only the first change's data object decides
    ' whether the wall tool sees the command.
    If c Is Nothing Then
      Return
    End If
    If c.Changes.Count = 0 Then
      Return
    End If

    If TypeOf c.Changes.First.DataObject Is Wall Then
      ' The "WallTool" lookup is expected to return a WallTool; the cast throws otherwise.
      Dim wtool = CType(GetTool("WallTool"), WallTool)

      wtool.PreFilterCommand(c)
    End If
    ' Extra changes are appended to the same command in this order, so the active tool and then
    ' _ExtraTools see the floor-elevation and thermal-bridge changes added before them.
    If IsFloorElevationChange(c) Then
      c.Changes.AddRange(GetModifyFloorElevationExtraChanges(c))
    End If

    Modifier.AddThermalBridgeExtraChanges(c, _Building)

    _ActiveTool.PrefilterCommand(c)
    _ExtraTools.PrefilterCommand(c)
  End Sub

#End Region

End Class

End Namespace
