' Provides the properties, construction, display refresh and ribbon commands of a user control
' that shows and edits one floor heating system, either standalone in library mode or inside a
' heating project in project mode. The constructor fixes the mode, which decides the ribbon built
' later and whether project edits can work at all. Setting CurrentFSystem binds the controls and
' calls UpdateControls, which fills the unbound labels, the heat flow grid and the chart. Ribbon
' tools reach the control through Action by name, and each edit runs an undo command, raises
' DataChanged and then ReloadSystemNodes.
Imports VelmeMex
Imports VelmeMex.Heating.Libraries

Namespace Libraries.UI

    Partial Public Class pnlFloorHeatingSystem
        Inherits System.Windows.Forms.UserControl
        Implements Undo.IDataChanger, WindowsForms.Toolsets.IHasToolSet, WindowsForms.IHasHelp, WindowsForms.IReceivesActions, WindowsForms.ILocalizable, WindowsForms.IRaisesGenericEvent
        ''' <summary>
        ''' Selection panel shown in a dialog by AddFloorSystemFromLibrary; only the project
        ''' constructor creates it.
        ''' </summary>
        Private WithEvents _pnlLibFSystems As pnlLibFloorHeatingSystems
        Dim _UnitsCache As Units

#Region " Properties "
        ''' <summary>
        ''' Default property, so Strings("Msg_AddedSystems", "3") merges the text for that key with
        ''' the extra arguments; before _Controls exists, Strings("X") returns "X not found".
        ''' </summary>
        Default Friend ReadOnly Property Strings(ByVal p1 As String, ParamArray param() As String) As String
            Get
                If _Controls IsNot Nothing Then Return _Controls.GetMergedString(p1, param) _
                Else Return String.Format("{0} not found", p1)
            End Get
        End Property

        Public ReadOnly Property ResxFiles As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
            Get
                Return Localization.ResourceFiles.GetResxFiles(Name)
            End Get
        End Property

        Private _Locked As Boolean = False
        ''' <summary>
        ''' Stores the flag first and then passes the same value to LockControls for this control,
        ''' so the getter already reports the new state while the controls are being locked or
        ''' unlocked.
        ''' </summary>
        Public Property Locked As Boolean
            Get
                Return _Locked
            End Get
            Set(value As Boolean)
                _Locked = value
                Applications.WindowsForms.Controls.LockControls(Me, value, True, Nothing)
            End Set
        End Property

        ''' <summary>
        ''' Built once on first read and cached, so the mode fixed by the constructor decides its
        ''' content. Library mode gets one empty tab. Project mode gets a general tab with two
        ''' groups of three large buttons each. The button keys, such as "AddFSystem", match the
        ''' lower-case keys in Action once lowered.
        ''' </summary>
        Public ReadOnly Property ToolSet As WindowsForms.Toolsets.Toolset Implements WindowsForms.Toolsets.IHasToolSet.ToolSet
            Get
                If _Toolset Is Nothing Then
                    _Toolset = New WindowsForms.Toolsets.Toolset(Me.Name)
                    If _mode = Modes.Library Then
                        Dim tab1 As New WindowsForms.Toolsets.RibbonTab("TabLibFloorHeatingSystems", "", "", True)
                        _Toolset.Ribbon.AddTabs(tab1)

                    ElseIf _mode = Modes.Project Then
                        Dim tabProject As New WindowsForms.Toolsets.RibbonTab("TabGeneral", "", "", True)
                        _Toolset.Ribbon.AddTabs(tabProject)

                        Dim group As New WindowsForms.Toolsets.RibbonGroup("GroupProjectFSystems", Strings("GroupProjectFSystems"))

                        Dim tool As WindowsForms.Toolsets.Tool

                        tool = group.AddTool("AddFSystem", Strings("Tool_AddFSystem"), Strings("Tooltip_AddFSystem"), WindowsForms.Toolsets.Tool.ToolType.LargeButtonTool, "Heating\floor_heating_add_32.png", "Heating\floor_heating_add_32.png", WindowsForms.Toolsets.Tool.ToolSize.Large, True)
                        tool = group.AddTool("CopyFSystem", Strings("Tool_Copy"), Strings("Tool_Copy"), WindowsForms.Toolsets.Tool.ToolType.LargeButtonTool, "Heating\floor_heating_copy_32.png", "Heating\floor_heating_copy_32.png", WindowsForms.Toolsets.Tool.ToolSize.Large, True)
                        tool = group.AddTool("RemoveFSystem", Strings("Tool_RemoveFSystem"), Strings("Tooltip_RemoveFSystem"), WindowsForms.Toolsets.Tool.ToolType.LargeButtonTool, "Heating\floor_heating_remove_32.png", "Heating\floor_heating_remove_32.png", WindowsForms.Toolsets.Tool.ToolSize.Large, True)

                        tabProject.Groups.Add(group)

                        group = New WindowsForms.Toolsets.RibbonGroup("GroupProjectFSystemsLib", Strings("GroupProjectFSystemsLib"))
                        tool = group.AddTool("AddFSystemFromLibrary", Strings("Tool_AddFSystemFromLibrary"), Strings("Tooltip_AddFSystemFromLibrary"), WindowsForms.Toolsets.Tool.ToolType.LargeButtonTool, "Heating\floor_heating_add_lib_32.png", "Heating\floor_heating_add_lib_32.png", WindowsForms.Toolsets.Tool.ToolSize.Large, True)
                        tool = group.AddTool("RefreshFSystem", Strings("Tool_RefreshFSystem"), Strings("Tooltip_RefreshFSystem"), WindowsForms.Toolsets.Tool.ToolType.LargeButtonTool, "Heating\floor_heating_lib_refresh_32.png", "Heating\floor_heating_lib_refresh_32.png", WindowsForms.Toolsets.Tool.ToolSize.Large, True)
                        tool = group.AddTool("SendFSystemToLib", Strings("Tool_SendFSystemToLib"), Strings("Tooltip_SendFSystemToLib"), WindowsForms.Toolsets.Tool.ToolType.LargeButtonTool, "Heating\floor_heating_sent_lib_32.png", "Heating\floor_heating_sent_lib_32.png", WindowsForms.Toolsets.Tool.ToolSize.Large, True)

                        tabProject.Groups.Add(group)
                    End If

                End If
                Return _Toolset
            End Get
        End Property

        ''' <summary>
        ''' The setter re-localizes with the current application language, so unit labels and grid
        ''' unit captions follow the new units straight away.
        ''' </summary>
        Public Property Units As Units
            Get
                Return _Units
            End Get
            Set(value As Units)
                _Units = value
                Localize(Applications.Application.Current.Language)
            End Set
        End Property

        ''' <summary>
        ''' The setter reads value.Covers to feed the covers grid, so it expects a non-null value.
        ''' </summary>
        Public Property LibCovers As FloorHeatingCovers
            Get
                Return _LibCovers
            End Get
            Set(value As FloorHeatingCovers)
                _LibCovers = value
                _XGridCovers.Datasource = _LibCovers.Covers
            End Set
        End Property

        ''' <summary>
        ''' Unit descriptions are handed to _Controls before SetDatasource so the bound fields show
        ''' in the current units. The setter also reads value.Name, so it expects a non-null system,
        ''' and it needs _Units to be set first.
        ''' </summary>
        Public Property CurrentFSystem As FloorHeatingSystem
            Get
                Return _CurrentFSystem
            End Get
            Set(value As FloorHeatingSystem)
                _CurrentFSystem = value
                _Controls.CurrentUnits = _Units.GetUnitDescriptions(False)
                _Controls.SetDatasource(_CurrentFSystem, "FloorSystem")
                UpdateControls()
                GridHeatFlows.Text = _CurrentFSystem.Name
            End Set
        End Property

        ''' <summary>
        ''' Asks the host through GenericEvent: a handler may put a Boolean into obj. With no
        ''' handler or no answer, obj stays Nothing and the result is False.
        ''' </summary>
        Private ReadOnly Property CanEdit As Boolean
            Get
                Dim obj As Object = Nothing
                RaiseEvent GenericEvent(Me, "CanEditLibraries", obj)
                If obj IsNot Nothing Then Return obj Else Return False
            End Get
        End Property

#End Region

#Region " New "

        Dim _ModelsLibraryOpen As Boolean
        Dim _HelpTopic As String = "libraries/floorheatingsystems"

        ''' <summary>
        ''' Library-mode constructor. It sets no project, no selection panel and no units, so Units
        ''' must be assigned before CurrentFSystem or Localize runs, because both read _Units.
        ''' </summary>
        Public Sub New()

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            _Controls = New WindowsForms.XControlList(Me, "Heating\" & Me.Name, False)
            _Controls.Localize(Applications.Application.Current.Language)
            _mode = Modes.Library

            WindowsForms.Fonts.SetFont(Me, True)
            SetIcons()
            InitializeGrids()

        End Sub

        ''' <summary>
        ''' Project-mode constructor. It keeps the project that every add, copy, remove, refresh and
        ''' send action edits, creates the selection panel in SelectSystems mode, and takes its
        ''' units from the project.
        ''' </summary>
        Public Sub New(project As HeatingProject)

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

            _Controls = New WindowsForms.XControlList(Me, "Heating\" & Me.Name, False)
            _Controls.Localize(Applications.Application.Current.Language)

            _mode = Modes.Project
            _project = project
            _pnlLibFSystems = New pnlLibFloorHeatingSystems(pnlLibFloorHeatingSystems.Modes.SelectSystems)
            _Units = _project.Units

            WindowsForms.Fonts.SetFont(Me, True)
            SetIcons()
            InitializeGrids()
        End Sub

        ''' <summary>
        ''' Relabels unit captions to the current units first, then localizes the bound controls and
        ''' both grids with the same unit descriptions, so labels and values agree.
        ''' </summary>
        Public Sub Localize(Language As String) Implements WindowsForms.ILocalizable.Localize
            Applications.WindowsForms.UnitsFunctions.ChangeUnitLabelsToProjectUnits(_Units, Me)
            _Controls.CurrentUnits = _Units.GetUnitDescriptions(False)
            _Controls.Localize(Language)

            _XGridCovers.CurrentUnits = _Units.GetUnitDescriptions(False)
            _XGridCovers.Localize(Language, True)

            _XGridHeatFlows.CurrentUnits = _Units.GetUnitDescriptions(False)
            _XGridHeatFlows.Localize(Language, True)
        End Sub

        Private Sub SetIcons()
            picNote.Image = Imaging.Utils.GetImage("common\note_write.png")
            tabGeneral.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\application_form_16.png")
            tabFloorConstruction.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\layers_b_16.png")
            tabHeatFlow.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\math_function_16.png")
            tabChart.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\chart16x16.png")
            tabHeatFlowTable.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\table.png")

            btnSelectCover.Image = Imaging.Utils.GetImage("Common\binoculars_16.png")
            btnSelectPipe.Image = Imaging.Utils.GetImage("Common\binoculars_16.png")
        End Sub

        ''' <summary>
        ''' Wraps both grids as read-only. The heat flow grid column keys are Ti followed by a q/TFm
        ''' pair for each of 50, 100, 150, 200 and 300; the covers grid shows Name and Rb. Each
        ''' wrapper gets a layout routine from this file that it calls to set up the grid.
        ''' </summary>
        Private Sub InitializeGrids()

            _XGridHeatFlows = New WindowsForms.XGrid(GridHeatFlows, WindowsForms.Infragistics.Grids.GridMode.ReadOnly, Applications.Application.Current.Language, _Controls.Translations, Me.Name, {"Ti", "VA50_q", "VA50_TFm", "VA100_q", "VA100_TFm", "VA150_q", "VA150_TFm", "VA200_q", "VA200_TFm", "VA300_q", "VA300_TFm"}, 1)
            _XGridHeatFlows.SetInitiateGridMethod(AddressOf InitiateGridHeatFlows)

            _XGridCovers = New WindowsForms.XGrid(GridFloorCovers, WindowsForms.Infragistics.Grids.GridMode.ReadOnly, Applications.Application.Current.Language, _Controls.Translations, Me.Name, {"Name", "Rb"}, 1)
            _XGridCovers.SetInitiateGridMethod(AddressOf InitiateGridCovers)
            _XGridCovers.ShowSymbols = False

        End Sub

        Private Shared _arrowCursor As Cursor

        Private Sub pnlFloorHeatingSystem_Load(sender As Object, e As EventArgs) Handles Me.Load

            'set mouse pointer
            ' The arrow cursor is made on the first load and shared by every panel.
            If _arrowCursor Is Nothing Then
                ' The bitmap is disposed by Using once GetHicon has made the icon handle the
                ' cursor is built from.
                Using arrow As Bitmap = Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap
                    _arrowCursor = New Cursor(arrow.GetHicon())
                End Using
            End If
            ' Runs on every load, so each panel instance gets the shared cursor even when an
            ' earlier panel created it.
            vd.SetCustomMousePointer(_arrowCursor)

        End Sub

        ''' <summary>
        ''' Full refresh after the current system changes: labels first, then the heat flow table
        ''' computed in this control's units, then the visibility of groups that depend on the
        ''' system, and the chart last. It assumes a current system is set.
        ''' </summary>
        Public Sub UpdateControls()
            UpdateUnboundControls()

            _XGridHeatFlows.Datasource = _CurrentFSystem.GetHeatFlowDensities(Me.Units)

            ' The conducting device group appears only for TypeB systems, and the cooling group
            ' only when the system is a cooling system.
            grpConductingDevice.Visible = (CurrentFSystem.SystemType = FloorHeatingSystem.FSystemType.TypeB)
            picCrossSection.Image = CurrentFSystem.SystemTypeImage
            groupCoolingSystem.Visible = _CurrentFSystem.IsCoolingSystem

            UpdateChart()
        End Sub

        ''' <summary>
        ''' Clears every entity from the drawing model before drawing, so an earlier system's chart
        ''' never stays on screen. When GetChart returns Nothing, the view is still zoomed and
        ''' redrawn, but empty.
        ''' </summary>
        Private Sub UpdateChart()
            Document.EnableAutoGripOn = False
            Document.ActiveLayOut.BkColorEx = Color.White
            Document.ShowUCSAxis = False
            Document.Model.Entities.EraseAll()

            ' VA is saved here and put back after drawing, so any change made to it while the
            ' chart is built or drawn does not stay on the system.
            Dim savedVA = CurrentFSystem.VA

            Dim chart As Drawings.Charts.LineChart = CurrentFSystem.GetChart
            If chart IsNot Nothing Then
                ' The drawing is wrapped in a Drawings.Document built around the active drawing
                ' document, so the chart draws into the same view.
                chart.Draw(New Drawings.Document(Document), Nothing)
            End If
            CurrentFSystem.VA = savedVA
            Document.ZoomExtents()
            Document.Redraw(True)
        End Sub

        Public ReadOnly Property Document As VectorDraw.Professional.vdObjects.vdDocument
            Get
                Return vd.ActiveDocument
            End Get
        End Property

        ''' <summary>
        ''' Fills the read-only labels from the current system's computed values, which are not
        ''' data-bound.
        ''' </summary>
        Public Sub UpdateUnboundControls()

            ' tube model label
            If CurrentFSystem.TubeModel IsNot Nothing Then
                labelTubeModel.Text = CurrentFSystem.TubeLongName
            Else
                labelTubeModel.Text = "FloorSystem.TubeModel = Nothing !!!"
            End If

            ' floor system coefficients
            labelCoefficients.Text = String.Format("{0} EN 1264-2{1}{2}",
                                                               Applications.SimpleLocalization.L("Heat flow according to", "Θερμική ροή  σύμφωνα με το"),
                                                               vbNewLine, vbNewLine) &
                                                        String.Format("{0} : aB = {1:N3}{2}{3}",
                                                                      Applications.SimpleLocalization.L("Floor covering factor", "Συντελεστής επίστρωσης"),
                                                                      CurrentFSystem.a_b, vbNewLine, vbNewLine) &
                                                        String.Format("{0} : aT^mT = {1:N3}{2}",
                                                                      Applications.SimpleLocalization.L("Pipe spacing factor", "Συντελεστής πύκνωσης"),
                                                                      CurrentFSystem.a_T ^ CurrentFSystem.m_T, vbNewLine) &
                                                        String.Format("aT(Rλ,Β)={0:N3}   ,  mT(p)={1:N3}{2}{3}",
                                                                      CurrentFSystem.a_T, CurrentFSystem.m_T,
                                                                      vbNewLine, vbNewLine) &
                                                        String.Format("{0} : aU^mU = {1:N3}{2}",
                                                                      Applications.SimpleLocalization.L("Covering factor", "Συντελεστής κάλυψης"),
                                                                      CurrentFSystem.a_u ^ CurrentFSystem.m_U, vbNewLine) &
                                                        String.Format("aU(p, Rλ.Β)={0:N3}  , mU(Su)={1:N3}{2}{3}",
                                                                      CurrentFSystem.a_u, CurrentFSystem.m_U,
                                                                      vbNewLine, vbNewLine) &
                                                        String.Format("{0} : aD^mD = {1:N3}{2}",
                                                                      Applications.SimpleLocalization.L("Pipe external diameter factor", "Συντελεστής εξ.διαμέτρου σωλήνα"),
                                                                      CurrentFSystem.a_D ^ CurrentFSystem.m_D, vbNewLine) &
                                                        String.Format("aD(p, Rλ.Β)={0:N3}  ,  mD(De)={1:N3}{2}{3}",
                                                                      CurrentFSystem.a_D, CurrentFSystem.m_D,
                                                                      vbNewLine, vbNewLine) &
                                                        String.Format("kH = 6.7*ab*(aT^mT)*(aU^mU)* (aD^mD) = {0:N3} W/(m²·K){1}{2}",
                                                                      CurrentFSystem.kH, vbNewLine, vbNewLine) &
                                                        String.Format("{0} : Bg = {1:N3}{2}{3}",
                                                                      Applications.SimpleLocalization.L("Coefficient for calculation of limit curve", "Συντελεστής για τον υπολογισμό της οριακής καμπύλης"),
                                                                      CurrentFSystem.Bg, vbNewLine, vbNewLine) &
                                                        String.Format("{0} : ηg = {1:N3}{2}{3}",
                                                                      Applications.SimpleLocalization.L("Exponent of temperature difference of limit curve", "Εκθέτης διαφορικής θερμοκρασίας της οριακής καμπύλης"),
                                                                      CurrentFSystem.nG, vbNewLine, vbNewLine) &
                                                        String.Format("{0} : qG={1:N2} W/m²",
                                                                      Applications.SimpleLocalization.L("Limit flow", "Οριακή ροή"),
                                                                      CurrentFSystem.qG)
        End Sub

        ''' <summary>
        ''' Maps a command name to its handler. The table is rebuilt on each call and lookup lowers
        ''' the name first, so "AddFSystem" and "addfsystem" both run AddFloorSystem. An unknown
        ''' name returns False and runs nothing, so the caller can pass it on; True only means a
        ''' handler was found. "setdefaultsystem" has no ribbon button and is reached only by name.
        ''' Every handler works on _project, so these commands need the project constructor.
        ''' </summary>
        Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements WindowsForms.IReceivesActions.Action

            Dim actions As New Dictionary(Of String, Action)
            actions.Add("addfsystem", Sub() AddFloorSystem())
            actions.Add("addfsystemfromlibrary", Sub() AddFloorSystemFromLibrary())
            actions.Add("copyfsystem", Sub() CopyFloorSystem())
            actions.Add("removefsystem", Sub() DeleteFloorSystem())
            actions.Add("refreshfsystem", Sub() RefreshSystemFromLibrary())
            actions.Add("sendfsystemtolib", Sub() SendFloorSystemToLibrary())
            actions.Add("setdefaultsystem", Sub() SetSystemAsDefault())

            If Not actions.ContainsKey(cmd.ToLowerInvariant) Then
                Return False
            End If

            actions(cmd.ToLowerInvariant).Invoke()
            Return True
        End Function

        Private Sub SetSystemAsDefault()
            If CurrentFSystem Is Nothing Then
            End If
        End Sub

        Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements WindowsForms.IReceivesActions.ProcessKeyStroke

        End Sub

        ''' <summary>
        ''' The dialog is created on first use and then reused, so it keeps the units from that
        ''' first call. It opens on the current tube model and returns Nothing when cancelled or
        ''' when no model is selected.
        ''' </summary>
        Private Function SelectTubeFromLibrary() As Piping.Products.PipeModel

            If _frmSelectPipeFromLibrary Is Nothing Then _frmSelectPipeFromLibrary = New VelmeMex.Products.UI.frmSelectLibProducts(_Units, VelmeMex.Products.UI.frmSelectLibProducts.Modes.Compilation, Applications.Application.Current.Language, VelmeMex.Products.Categories.FlexiblePipes)
            If _frmSelectPipeFromLibrary.ShowDialog(CurrentFSystem.TubeModel, Nothing) = DialogResult.OK AndAlso _frmSelectPipeFromLibrary.SelectedModel IsNot Nothing Then
                Return _frmSelectPipeFromLibrary.SelectedModel
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Adds a new system built from the first model of the project's first flexible pipe table,
        ''' so the project needs at least one such table with one model. The cover name and Rb of
        ''' 0.011 are preset. The undo command gets the same reload callback and Nothing argument
        ''' that is called directly after it runs. DataChanged then hands the executed command to
        ''' the host.
        ''' </summary>
        Public Sub AddFloorSystem()
            Dim fs As New FloorHeatingSystem(Strings("Msg_TilesGlued"), "-", _project.FlexiblePipes(0).Models(0), Nothing)
            fs.FLOOR_COVER_NAME = Strings("Msg_TilesGlued")
            fs.Rb = 0.011

            Dim cmd As New Undo.Command(Undo.UndoableChange.AddToList(fs, _project.FloorHeatingSettings.Systems, Nothing, "", -1), "", AddressOf ReloadSystemNodes, Nothing)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)
            ReloadSystemNodes(Nothing)
        End Sub

        ''' <summary>
        ''' Does nothing unless the dialog closes with OK. Each selected library system is added as
        ''' the result of GetCopy rather than as the library object. Any changes CheckForModelAndAdd
        ''' returns for its tube model go into the same command, so one undo reverses everything.
        ''' For example, selecting 2 systems gives a message merged with "2". Passing True also
        ''' reloads the pipe table nodes.
        ''' </summary>
        Public Sub AddFloorSystemFromLibrary()
            Dim cmd As Undo.Command = Nothing
            Dim frm As New Applications.WindowsForms.frmGenericDialog(Strings("Msg_SelectFSystems"), "Heating\floor_heating_16.png", _pnlLibFSystems, Applications.Application.Current.Language)

            If frm.ShowDialog() = DialogResult.OK Then
                Dim changes As New List(Of Undo.UndoableChange)
                Dim added As Integer = 0
                For Each fs As FloorHeatingSystem In _pnlLibFSystems.SelectedSystems
                    added += 1
                    Dim newSystem As FloorHeatingSystem = Reflection.CopyUtil.GetCopy(Of FloorHeatingSystem)(fs)
                    changes.Add(Undo.UndoableChange.AddToList(newSystem, _project.FloorHeatingSettings.Systems, Nothing, "", -1))
                    changes.AddRange(VelmeMex.Products.Util.CheckForModelAndAdd(_project, newSystem.TubeModel))
                Next

                ' Each selected system adds at least one change, so this is false only when
                ' nothing was selected.
                If changes.Count > 0 Then
                    cmd = New Undo.Command(changes, Strings("Msg_AddedSystems", added.ToString), AddressOf ReloadSystemNodes, True)
                    cmd.Execute(False)
                    RaiseEvent DataChanged(cmd, Me)
                    ReloadSystemNodes(True)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Adds the GetCopy result of the current system with " (copy)" appended to its name, so
        ''' "Tiles" becomes "Tiles (copy)". The original stays in the list unchanged.
        ''' </summary>
        Public Sub CopyFloorSystem()
            If _CurrentFSystem Is Nothing Then Exit Sub

            Dim newSystem As FloorHeatingSystem = Reflection.CopyUtil.GetCopy(Of FloorHeatingSystem)(_CurrentFSystem)
            Dim cmd As Undo.Command
            newSystem.Name &= " (copy)"

            cmd = New Undo.Command(Undo.UndoableChange.AddToList(newSystem, _project.FloorHeatingSettings.Systems, Nothing, "", -1), "", AddressOf ReloadSystemNodes, Nothing)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)
            ReloadSystemNodes(Nothing)
        End Sub

        ''' <summary>
        ''' Removes only after CanRemoveFloorSystem agrees. Otherwise the reason it filled in is
        ''' shown and nothing changes.
        ''' </summary>
        Public Sub DeleteFloorSystem()
            If _CurrentFSystem Is Nothing Then Exit Sub

            Dim reason As String = ""
            If CanRemoveFloorSystem(_CurrentFSystem, reason) Then
                Dim cmd As New Undo.Command(Undo.UndoableChange.RemoveFromList(_CurrentFSystem, _project.FloorHeatingSettings.Systems, Nothing, "", -1), Strings("Msg_DeletedSystem", _CurrentFSystem.Name), AddressOf ReloadSystemNodes, Nothing)
                cmd.Execute(False)
                RaiseEvent DataChanged(cmd, Me)
                ReloadSystemNodes(Nothing)
            Else
                MsgBox(reason, MsgBoxStyle.Exclamation)
            End If
        End Sub

        ''' <summary>
        ''' Refuses when the system is the project's default system, compared by reference, or when
        ''' FloorSystemUsage reports it in use. In use by 4 elements gives the message merged with
        ''' "4". The reason is only written on refusal.
        ''' </summary>
        Private Function CanRemoveFloorSystem(system As FloorHeatingSystem, ByRef reason As String) As Boolean
            If system Is _project.FloorHeatingSettings.DefaultSystem Then
                reason = Strings("Msg_CannotRemoveDefaultSystem")
                Return False
            Else
                Dim usage As Integer = _project.FloorSystemUsage(system)
                If usage > 0 Then
                    reason = Strings("Msg_FSystemIsUsedInElements", usage.ToString)
                    Return False
                Else
                    Return True
                End If
            End If
        End Function

        ''' <summary>
        ''' After a Yes/No confirmation, looks up the system's guid in the standard library first
        ''' and falls back to the user library. When found, one command removes the project system
        ''' and adds the library instance, together with any pipe model changes. When the guid is in
        ''' neither library, nothing happens and no message is shown.
        ''' </summary>
        Public Sub RefreshSystemFromLibrary()
            If _CurrentFSystem Is Nothing Then Exit Sub

            If MsgBox(Strings("Msg_ResetSystem"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                Dim libSystem As FloorHeatingSystem = Nothing
                Dim libSystems As New FloorHeatingSystems(VelmeMex.Libraries.LibraryType.Standard, Me.Units)
                libSystem = libSystems.GetSystem(_CurrentFSystem.guid)
                If libSystem Is Nothing Then
                    libSystems = New FloorHeatingSystems(VelmeMex.Libraries.LibraryType.User, Me.Units)
                    libSystem = libSystems.GetSystem(_CurrentFSystem.guid)
                End If

                If libSystem IsNot Nothing Then
                    Dim changes As New List(Of Undo.UndoableChange)
                    changes.Add(Undo.UndoableChange.RemoveFromList(_CurrentFSystem, _project.FloorHeatingSettings.Systems, Nothing, "", -1))
                    ' The object added is the one GetSystem returned, not a copy, and it replaces
                    ' the current system in the project list.
                    changes.Add(Undo.UndoableChange.AddToList(libSystem, _project.FloorHeatingSettings.Systems, Nothing, "", -1))
                    changes.AddRange(VelmeMex.Products.Util.CheckForModelAndAdd(_project, libSystem.TubeModel))

                    Dim cmd As New Undo.Command(changes, Strings("Msg_ResetSystemValues", _CurrentFSystem.Name), AddressOf ReloadSystemNodes, True)
                    cmd.Execute(False)
                    RaiseEvent DataChanged(cmd, Me)
                    ReloadSystemNodes(True)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Stores a copy of the current system, under a name the user enters, in the user library
        ''' and saves it. It then makes sure the pipe table of that copy exists in a pipe library.
        ''' This step is not undoable and raises no DataChanged, because the project is not changed.
        ''' </summary>
        Public Sub SendFloorSystemToLibrary()
            If _CurrentFSystem Is Nothing Then Exit Sub

            Dim newName As String = InputBox(Strings("Msg_AddToLibName"), Strings("Msg_AddToLibTitle"), _CurrentFSystem.Name)
            ' InputBox gives an empty string when cancelled, so cancelling and entering only
            ' spaces both stop here.
            If newName.Trim = "" Then Exit Sub

            Dim userSystems As New FloorHeatingSystems(VelmeMex.Libraries.LibraryType.User, _Units)
            Dim newSystem As FloorHeatingSystem = Reflection.CopyUtil.GetCopy(Of FloorHeatingSystem)(_CurrentFSystem)
            newSystem.Name = newName
            userSystems.Systems.Add(newSystem)
            userSystems.Save()

            ' Searches the standard pipe library first and then the user one. Only when both miss
            ' is the table added to the user library, under a manufacturer named "Undefined" that
            ' is created once and reused by later sends.
            Dim pipesLibrary As VelmeMex.Products.ProductsLibrary = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.FlexiblePipes, VelmeMex.Libraries.LibraryType.Standard, _Units)
            Dim table As VelmeMex.Products.ModelTable = pipesLibrary.GetTable(newSystem.TubeTable.guid)
            If table Is Nothing Then
                pipesLibrary = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.FlexiblePipes, VelmeMex.Libraries.LibraryType.User, _Units)
                table = pipesLibrary.GetTable(newSystem.TubeTable.guid)
                If table Is Nothing Then
                    pipesLibrary.Tables.Add(newSystem.TubeTable)
                    Dim manufacturer As VelmeMex.Libraries.Manufacturer = pipesLibrary.GetManufacturerByName("Undefined")
                    If manufacturer Is Nothing Then
                        manufacturer = New VelmeMex.Libraries.Manufacturer("Undefined", "")
                        pipesLibrary.Manufacturers.Add(manufacturer)
                    End If
                    newSystem.TubeTable.Manufacturer = manufacturer
                    pipesLibrary.Save()
                End If
            End If

            ' Points the copy at the library's model with the same guid when the table was found
            ' in a library. When the table was just added, table is still Nothing, so the model is
            ' left as it was.
            If table IsNot Nothing Then newSystem.TubeModel = table.GetModel(newSystem.TubeModel.guid)

            MsgBox(Strings("Msg_SystemAddedToLibrary"), MsgBoxStyle.Information)
        End Sub

        ''' <summary>
        ''' Any non-Nothing argument is converted with CBool. True also asks the host to reload the
        ''' flexible pipe table nodes before the floor system nodes. Nothing or False reloads only
        ''' the floor system nodes.
        ''' </summary>
        Private Sub ReloadSystemNodes(Optional lReloadPipes As Object = Nothing)
            If lReloadPipes IsNot Nothing AndAlso CBool(lReloadPipes) Then
                RaiseEvent GenericEvent(Me, "ReloadTableNodes", VelmeMex.Products.Categories.FlexiblePipes)
            End If
            RaiseEvent GenericEvent(Me, "ReloadFSystemNodes", Nothing)
        End Sub

        ''' <summary>
        ''' The dialog is created once and reused, but its product tables are reset from the project
        ''' on each call, so pipes added since the last call are listed. It returns Nothing when
        ''' cancelled or when no model is selected.
        ''' </summary>
        Private Function SelectPipeFromProject() As Piping.Products.PipeModel

            If _frmSelectPipeFromProject Is Nothing Then
                _frmSelectPipeFromProject = New VelmeMex.Products.UI.frmSelectProjectProducts(VelmeMex.Products.Categories.FlexiblePipes, _project.FlexiblePipes, _project)
            Else
                _frmSelectPipeFromProject.ProductTables = _project.FlexiblePipes
            End If
            If _frmSelectPipeFromProject.ShowDialog(CurrentFSystem.TubeModel) = DialogResult.OK AndAlso _frmSelectPipeFromProject.SelectedModel IsNot Nothing Then
                Return _frmSelectPipeFromProject.SelectedModel
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Numbered row selectors and three header lines give the long heat flow column titles room
        ''' to wrap.
        ''' </summary>
        Private Sub InitiateGridHeatFlows(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
            layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            layout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.SequenceNumber
            layout.Bands(0).ColHeaderLines = 3
        End Sub

        ''' <summary>
        ''' The covers grid has no caption and single-line headers, since it shows only the Name and
        ''' Rb columns.
        ''' </summary>
        Private Sub InitiateGridCovers(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
            layout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
            layout.Bands(0).ColHeaderLines = 1
        End Sub

#End Region

    End Class

End Namespace
