' Shows a building's floors as a tab strip sorted by elevation, with two hidden add and delete
' buttons, a right-click tab menu and a shared ribbon toolset, and turns user requests into
' undoable floor commands. Buttons, menu items and ribbon tools all end in Action, AddFloor,
' DeleteFloor or EditFloor, which build a command, hand it to the host through UndoableCommand and
' then rebuild the tabs. Because RaiseEvent is synchronous, that rebuild only shows the change if
' the host's handler has already applied the command when the event returns. While tabs are
' rebuilt, _ChangeByCode keeps tab activation from being reported as a user selection. Two shared
' helpers turn a north-angle grip drag into preview figures or into undoable changes.
Option Strict On
Option Explicit On
Option Infer Off
Imports Infragistics.Win.UltraWinTabControl
Imports System.ComponentModel
Imports System.Windows.Forms
Imports VelmeMex
Imports VelmeMex.TSystem
Imports VelmeMex.Geometry
Imports VelmeMex.Units
Imports VelmeMex.Imaging
Imports VelmeMex.Undo
Imports VelmeMex.Undo.Command
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Serialization
Imports VelmeMex.FileSystem
Imports VelmeMex.Licensing
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms.Licensing
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms

Namespace UI
Public NotInheritable Class FloorManager
   ''' <summary>
   ''' The building whose floors are shown; every command built here targets it.
   ''' </summary>
   Private building As Building
   ''' <summary>
   ''' Host container for the buttons and tab strip; AddFloorButtons finds the delete button here by
   ''' its name "ButtonDeleteFloor".
   ''' </summary>
   Private _FloorsPanel As Control
   ''' <summary>
   ''' Buttons are placed side by side, so the tab strip starts at 2 * 20 = 40 pixels from the left.
   ''' </summary>
   Private ButtonWidth As Integer = 20
   Private ButtonHeight As Integer = 20
   ''' <summary>
   ''' True only inside AddFloorButtons while tabs are cleared and refilled, so
   ''' _tabStrip_ActiveTabChanged ignores those activations.
   ''' </summary>
   Private _ChangeByCode As Boolean = false
   Private _StatusLabel As System.Windows.Forms.Label
   ''' <summary>
   ''' Shared, yet assigned by each constructor, so the language of the most recently built instance
   ''' applies. SharedToolset reads it, so an instance must be constructed first.
   ''' </summary>
   Private Shared _Strings As LocalizedStrings

   Public Event UndoableCommand(ByVal c As VelmeMex.Undo.Command)
   Public Event SelectFloor(ByVal f As Floor)
   ''' <summary>
   ''' The handler fills doc through ByRef; if it stays Nothing, no document is updated.
   ''' </summary>
   Public Event GetFloorDocument(ByVal f As Floor, ByRef doc As Object)
   Public Event UpdateFloorPlan(ByVal FitNorthAngle As Boolean)
   Public Event UpdateAdjacentFloorPlans()
   Public Event UpdateElementTransparency()
   Public Event Zoom(ByVal p1 As Point, ByVal p2 As Point)

   ''' <summary>
   ''' Created lazily by AddFloorButtons; the Handles clause on _tabStrip_ActiveTabChanged attaches
   ''' to whatever instance is assigned here.
   ''' </summary>
   Private WithEvents _tabStrip As UltraTabStripControl
   Private _Units As Units
   ''' <summary>
   ''' Supplies the project that creates new floors and can veto a floor deletion with a message.
   ''' </summary>
   Private extraTools As IEditingTools

   ''' <summary>
   ''' _Strings and _FloorsPanel must be set before AddFloorManagerControls, because the tooltips,
   ''' the menu captions and the tab strip sizing all read them.
   ''' </summary>
   Public Sub New(ByVal building As Building, ByVal FloorsPanel As Control, ByVal StatusLabel As System.Windows.Forms.Label, ByVal Units As Units, ByVal extraTools As IEditingTools)
      Me.building = building
      _StatusLabel = StatusLabel
      _FloorsPanel = FloorsPanel
      _Strings = New LocalizedStrings("Architectural\FloorManager_" & VelmeMex.Applications.Application.Current.Language)
      _Units = Units
      Me.extraTools = extraTools
      AddFloorManagerControls(FloorsPanel)
   End Sub

   ''' <summary>
   ''' The add button sits at x = 0 and the delete button at x = ButtonWidth. Both get tooltips,
   ''' status-label hover text and click handlers before being added to the container.
   ''' </summary>
   Private Sub AddFloorManagerControls(ByVal ContainerPanel As Control)
      Dim FloorNextButton As New System.Windows.Forms.Button
      FloorNextButton.Left = 0
      FloorNextButton.Top = 0
      FloorNextButton.Name = "ButtonAddFloor"
      FloorNextButton.Text = ""
      FloorNextButton.ImageAlign = ContentAlignment.MiddleCenter
      FloorNextButton.Image = Global.VelmeMex.Imaging.Utils.GetImage("Overlays\plus_12.png")
      FloorNextButton.FlatStyle = FlatStyle.Flat
      FloorNextButton.FlatAppearance.BorderSize = 0
      FloorNextButton.Width = ButtonWidth
      FloorNextButton.Height = ButtonHeight
      FloorNextButton.Margin = New System.Windows.Forms.Padding(0)
      FloorNextButton.Padding = New System.Windows.Forms.Padding(0)
      VelmeMex.Applications.WindowsForms.Controls.AddToolTip(FloorNextButton, _Strings.LocalizedString("AddFloor"), 5000, 1000, 500, True, True)
      AddHandler FloorNextButton.Click, AddressOf ButtonAddFloor_Click

      Dim FloorPreviousButton As New System.Windows.Forms.Button
      FloorPreviousButton.Left = ButtonWidth
      FloorPreviousButton.Top = 0
      FloorPreviousButton.Name = "ButtonDeleteFloor"
      FloorPreviousButton.Text = ""
      FloorPreviousButton.ImageAlign = ContentAlignment.MiddleCenter
      FloorPreviousButton.Image = Global.VelmeMex.Imaging.Utils.GetImage("Overlays\x_12.png")
      FloorPreviousButton.FlatStyle = FlatStyle.Flat
      FloorPreviousButton.FlatAppearance.BorderSize = 0
      FloorPreviousButton.Width = ButtonWidth
      FloorPreviousButton.Height = ButtonHeight
      FloorPreviousButton.Margin = New System.Windows.Forms.Padding(0)
      FloorPreviousButton.Padding = New System.Windows.Forms.Padding(0)
      VelmeMex.Applications.WindowsForms.Controls.AddToolTip(FloorPreviousButton, _Strings.LocalizedString("DeleteFloor"), 5000, 1000, 500, True, True)
      AddHandler FloorPreviousButton.Click, AddressOf ButtonDeleteFloor_Click

      AddHandler FloorNextButton.MouseEnter, AddressOf MouseEnter
      AddHandler FloorNextButton.MouseLeave, AddressOf MouseLeave
      AddHandler FloorPreviousButton.MouseEnter, AddressOf MouseEnter
      AddHandler FloorPreviousButton.MouseLeave, AddressOf MouseLeave

      ContainerPanel.Controls.AddRange(New Control() {FloorNextButton, FloorPreviousButton})
      ' Both buttons stay hidden, but they remain in the container so AddFloorButtons can find the
      ' delete button by name and toggle it.
      FloorNextButton.Visible = false
      FloorPreviousButton.Visible = false
      ' Must come after the AddRange above, because AddFloorButtons indexes
      ' Controls("ButtonDeleteFloor"), which would be Nothing without it.
      AddFloorButtons()

   End Sub

   ''' <summary>
   ''' The tab strip and its context menu are created once on the first call. The tabs are cleared
   ''' and refilled from the building on every call, which is how ReloadFloors refreshes the view.
   ''' </summary>
   Private Sub AddFloorButtons()
      If _tabStrip Is Nothing Then
         _tabStrip = New UltraTabStripControl
         _tabStrip.Left = ButtonWidth * 2
         _tabStrip.AllowTabClosing = Global.Infragistics.Win.DefaultableBoolean.False
         _tabStrip.Name = "tabStripFloors"
         ' Takes the panel's width minus the 40 pixels used by the buttons, and the anchors let it
         ' stretch with the panel.
         _tabStrip.Size = New System.Drawing.Size(_FloorsPanel.Size.Width - ButtonWidth * 2, _FloorsPanel.Size.Height)
         _tabStrip.Anchor = CType((AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom), AnchorStyles)
         _tabStrip.Style = UltraTabControlStyle.WindowsVistaExplorer
         _tabStrip.TabIndex = 15
         _tabStrip.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft
         _tabStrip.TabHeaderAreaAppearance.BackColor = _FloorsPanel.BackColor
         _tabStrip.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
         _tabStrip.SelectedTabAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
         _FloorsPanel.Controls.Add(_tabStrip)
      End If
      If _tabStrip.ContextMenuStrip Is Nothing Then
         _tabStrip.ContextMenuStrip = New ContextMenuStrip
         AddHandler _tabStrip.ContextMenuStrip.Opening, AddressOf cmnuFloorTab_Opening
         With _tabStrip.ContextMenuStrip
            ' These item names match, case-insensitively, the command names in Action ("addfloor",
            ' "renamefloor", "removefloor"), so cmnuFloorTab_Click can pass the item name straight
            ' through as the command.
            .Items.Add(_Strings.LocalizedString("NewFloor"), Global.VelmeMex.Imaging.Utils.GetImage("Common\Add.png"), AddressOf cmnuFloorTab_Click).Name = "AddFloor"
            .Items.Add(_Strings.LocalizedString("Rename"), Global.VelmeMex.Imaging.Utils.GetImage("Common\rename2.png"), AddressOf cmnuFloorTab_Click).Name = "RenameFloor"
            .Items.Add(_Strings.LocalizedString("Delete"), Global.VelmeMex.Imaging.Utils.GetImage("Common\Delete.png"), AddressOf cmnuFloorTab_Click).Name = "RemoveFloor"
         End With
      End If
      ' Clearing and re-adding tabs changes the active tab, so selection reporting is muted until
      ' the end of the rebuild.
      _ChangeByCode = True
      _tabStrip.Tabs.Clear()
      Dim floors As List(Of Floor) = building.Floors_SortedByElevation
      For Each floor As Floor In floors
         ' Each tab is keyed by the floor's guid and tagged with the Floor object; FloorTab and
         ' SetActiveFloorTab find tabs by reference equality on that Tag.
         Dim tab As UltraTab = _tabStrip.Tabs.Add(floor.guid.ToString, floor.Name)
         tab.Tag = floor
         ' "N3" formats with three decimals in the current culture, so an elevation of 3.5 appears
         ' as 3.500.
         tab.ToolTipText = floor.Name & _Strings.LocalizedString("DElevation") & floor.Elevation.ToString("N3") & _Strings.LocalizedString("Height_") & floor.Height.ToString("N3")
         ' Compared by reference, so only the tab holding the exact ActiveFloor instance is
         ' activated.
         If building.ActiveFloor Is floor Then
            tab.Active = True
            tab.Selected = True
         End If
      Next
      ' With a single floor, both the delete button and the menu's delete item are disabled;
      ' DeleteFloor also checks this case itself.
      _FloorsPanel.Controls("ButtonDeleteFloor").Enabled = floors.Count > 1
      _tabStrip.ContextMenuStrip.Items("RemoveFloor").Enabled = floors.Count > 1
      _ChangeByCode = False
   End Sub

   ''' <summary>
   ''' These are lower-case command keys. Action handles "addfloor", "removefloor" and
   ''' "renamefloor", and UpdateMyToolset handles "combofloors" specially.
   ''' </summary>
   Public ReadOnly Property CommandSet As List(Of String)
      Get
         Return New List(Of String) From {"renamezone", "addzone", "removezone", "addzonepolyline", "editzone",
            "combofloors", "renamefloor", "addfloor", "removefloor"}
      End Get
   End Property

   ''' <summary>
   ''' The Static local holds one Toolset for all calls and all buildings. The ribbon structure is
   ''' built on the first call only, from that call's building. Each call then refills the floor
   ''' combo, re-enables or disables RemoveFloor for the given building, and pushes the building's
   ''' values into the tools.
   ''' </summary>
   Public Shared ReadOnly Property SharedToolset(ByVal Building As VelmeMex.Architectural.Elements.Building) As Toolset
      Get
         Dim CurrentFloor As Elements.Floor = Building.ActiveFloor
         Static Toolset As Toolset = Nothing
         If Toolset Is Nothing Then
            Toolset = New Toolset("FloorEditor")

            '' Create a new tab for the Model tab
            Dim TabModel As New RibbonTab("TabModel", "Model", "", True)
            Toolset.Ribbon.Tabs.Add(TabModel)

            Dim GroupFloors As New RibbonGroup("GroupFloors", _Strings.LocalizedString("Floor"))
            Dim CmbFloor As New VelmeMex.WindowsForms.Toolsets.Combobox("ComboFloors", VelmeMex.WindowsForms.Toolsets.Combobox.ComboboxStyle.DropDownList, 100)
            For Each floor As Floor In Building.Floors
               CmbFloor.Items.Add(New Global.VelmeMex.WindowsForms.Toolsets.ComboboxItem(floor, floor.Name, ""))
            Next
            ' Binding the combo to Building.ActiveFloor lets UpdateToolValuesFromObject select the
            ' active floor in the list.
            CmbFloor.BindingObjectName = "Building"
            CmbFloor.BindingProperty = "ActiveFloor"
            CmbFloor.Value = Building.ActiveFloor
            GroupFloors.AddTool(CmbFloor)

            Dim BtnRenameFloor As New VelmeMex.WindowsForms.Toolsets.Button("RenameFloor", _Strings.LocalizedString("RenameFloor"),
                                              _Strings.LocalizedString("RenameFloor"),
                                              "common\rename.png", "common\rename.png",
                                              Tool.ToolSize.Small_16, "Floors", True, True)
            Dim BtnAddFloor As New VelmeMex.WindowsForms.Toolsets.Button("AddFloor",
                                          _Strings.LocalizedString("AddFloor"),
                                          _Strings.LocalizedString("AddFloor"),
                                          "common\add.png", "common\add.png",
                                          Tool.ToolSize.Small_16, "Floors", True, True)
            Dim BtnDeleteFloor As New VelmeMex.WindowsForms.Toolsets.Button("RemoveFloor",
                                             _Strings.LocalizedString("DeleteFloor"),
                                             _Strings.LocalizedString("DeleteFloor"),
                                             "common\delete.png", "common\delete.png",
                                             Tool.ToolSize.Small_16, "Floors",
                                             Building.Floors.Count > 1, True)

            GroupFloors.Tools.Add(BtnRenameFloor)
            GroupFloors.Tools.Add(BtnAddFloor)
            GroupFloors.Tools.Add(BtnDeleteFloor)

            TabModel.Groups.Add(GroupFloors)
         End If
         Dim CmbFloors As VelmeMex.WindowsForms.Toolsets.Combobox = CType(Toolset.GetTool("ComboFloors"), VelmeMex.WindowsForms.Toolsets.Combobox)
         ' Items are rebuilt on every call because floors can be added, removed or renamed after
         ' the toolset was cached.
         CmbFloors.Items.Clear()
         For Each floor As Floor In Building.Floors
            CmbFloors.Items.Add(New Global.VelmeMex.WindowsForms.Toolsets.ComboboxItem(floor, floor.Name, ""))
         Next
         Toolset.GetTool("RemoveFloor").Enabled = Building.Floors.Count > 1
         CmbFloors = Nothing
         Toolset.UpdateToolValuesFromObject(Building, "")
         Return Toolset
      End Get
   End Property
   ''' <summary>
   ''' Each read goes through SharedToolset and therefore refills the combo and refreshes the tool
   ''' values.
   ''' </summary>
   Private ReadOnly Property Toolset As Toolset
      Get
         Return SharedToolset(building)
      End Get
   End Property

   ''' <summary>
   ''' Called for ribbon tool changes. Picking a floor in the combo only moves the tab selection and
   ''' raises no SelectFloor here; the host learns of it only if making the tab active fires
   ''' ActiveTabChanged, which _ChangeByCode does not suppress at that point. Any other tool becomes
   ''' an undoable property change on the building.
   ''' </summary>
   Public Overloads Sub UpdateMyToolset(ByVal toolkey As String, ByVal e As ToolStateChangedEventArgs)
      Select Case toolkey.ToLowerInvariant()
         Case "combofloors"
            Dim comboStateArgs As ComboboxChangedEventArgs = CType(e, ComboboxChangedEventArgs)
            Dim newFloor As Floor = CType(comboStateArgs.SelectedItem, Floor)
            SetActiveFloorTab(newFloor)
         Case Else
            ' The triple's three parts are passed in the same order as the property name, new
            ' value and old value used for the north-angle changes below. Nothing means the tool
            ' does not map to a building property, and nothing happens.
            Dim change As Triple(Of String, Object, Object) = Toolset.GetObjectValueChangeFromTool(toolkey, e, building, "")
            If change IsNot Nothing Then
               Dim comm As Command = New Command(New UndoableChange(building, change.A, change.B, change.C, Nothing, ""), _Strings.LocalizedString("Modify_") & toolkey, Nothing, Nothing)
               RaiseEvent UndoableCommand(comm)
               Select Case toolkey.ToLowerInvariant
                  ' After the command is raised, the active floor's GridVisible is copied into the
                  ' VectorDraw document's grid and the document is redrawn, which assumes the
                  ' handler has already applied the change.
                  Case "grid"
                     Dim doc As Object = Nothing
                     RaiseEvent GetFloorDocument(building.ActiveFloor, doc)
                     If doc IsNot Nothing Then
                        CType(doc, VectorDraw.Professional.vdObjects.vdDocument).GridMeasure.Visible = building.ActiveFloor.GridVisible
                        CType(doc, VectorDraw.Professional.vdObjects.vdDocument).Redraw(True)
                     End If
                  ' These settings affect how neighbouring floors are drawn, so the host is asked
                  ' to refresh those plans.
                  Case "floorbelow", "floorabove", "floorcolor"
                     RaiseEvent UpdateAdjacentFloorPlans()
               End Select
            End If
      End Select
   End Sub

   ''' <summary>
   ''' Linear search by reference; returns Nothing when the floor has no tab, for example before
   ''' ReloadFloors runs.
   ''' </summary>
   Default Public ReadOnly Property FloorTab(ByVal floor As Floor) As UltraTab
      Get
         For Each tab As UltraTab In _tabStrip.Tabs
            If tab.Tag Is floor Then
               Return tab
            End If
         Next
         Return Nothing
      End Get
   End Property

   ''' <summary>
   ''' Set by cmnuFloorTab_Opening and read by cmnuFloorTab_Click, so menu commands act on the tab
   ''' that was right-clicked rather than on the active floor.
   ''' </summary>
   Dim clickedFloor As Floor = Nothing

   ''' <summary>
   ''' The command is matched case-insensitively and unknown commands are ignored. The target floor
   ''' is the active floor unless arg is a Floor; for example, the menu item "RemoveFloor" with
   ''' clickedFloor becomes DeleteFloor(clickedFloor).
   ''' </summary>
   Public Sub Action(ByVal cmd As String, ByVal arg As Object)
      Dim floor As Floor = building.ActiveFloor
      If TypeOf arg Is Floor Then
         floor = CType(arg, Floor)
      End If

      Select Case cmd.ToLowerInvariant
         Case "addfloor"
            Me.AddFloor()
         Case "removefloor"
            Me.DeleteFloor(floor)
         Case "renamefloor"
            Me.EditFloor(floor)
      End Select

   End Sub

   Public Sub AddFloor()
      ' Refuses once the count reaches the licence limit; with a limit of 3 and 3 floors, the
      ' message is shown and no dialog opens. Merge fills the message with the edition, the
      ' application label and the limit.
      If Not building.Floors.Count < VelmeMex.Licensing.License.Instance.Restrictions.MaxLevelsPerBuilding Then
         Dim msg As String = StringFunctions.Merge(_Strings.LocalizedString("FloorCountRestriction"), {VelmeMex.Licensing.License.Instance.Edition, VelmeMex.Applications.Application.Current.Label, VelmeMex.Licensing.License.Instance.Restrictions.MaxLevelsPerBuilding.ToString})
         MsgBox(msg, MsgBoxStyle.Exclamation, Nothing)
         Return
      End If

      Using aFrm As New frmGetFloorProperties(building, Nothing)
         ' Under unit tests the dialog is skipped and the form's initial values are used as the
         ' new floor's properties.
         If UnitTestsUtil.InUnitTests OrElse aFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The cast throws InvalidCastException if the project does not implement
            ' IProjectWithBuilding.
            Dim newFloor As Floor = CType(extraTools.Project, IProjectWithBuilding).GetNewFloor(aFrm.FloorName, aFrm.FloorElevation)
            newFloor.Height = aFrm.FloorHeight
            ' The command also receives the currently active floor.
            Dim cmd As New AddFloorCommand(building, newFloor, building.ActiveFloor, _Strings.LocalizedString("AddFloor"))
            RaiseEvent UndoableCommand(cmd)
            ReloadFloors()
         End If
      End Using
   End Sub

   ''' <summary>
   ''' Nothing happens when only one floor remains. Otherwise the external veto from extraTools is
   ''' checked first, then the floor's own CanDelete result; the first refusal shows its message and
   ''' stops.
   ''' </summary>
   Public Sub DeleteFloor(ByVal floor As Floor)
      If building.Floors.Count = 1 Then
         Return
      End If
      Dim canDeleteLvl As CanDeleteLevelResult = floor.CanDelete()
      Dim msgError As String = String.Empty
      If Not extraTools.CanDeleteFloor(floor, msgError) Then
         MsgBox(msgError)
      ElseIf Not canDeleteLvl.canDelete Then
         MsgBox(canDeleteLvl.reasonMsg, MsgBoxStyle.Exclamation)
      Else
         'Confirm
         If Not UnitTestsUtil.InUnitTests Then
            ' The confirmation is skipped under unit tests, and answering No leaves the building
            ' unchanged.
            If MsgBox(_Strings.LocalizedString("Msg_DeleteFloor", New String() {floor.Name}), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) =
            MsgBoxResult.No Then Exit Sub
         End If
         Dim UndoCmd As New DeleteFloorCommand(building, floor, _Strings.LocalizedString("DeleteFloor"))
         RaiseEvent UndoableCommand(UndoCmd)
         ReloadFloors()
      End If
   End Sub

   ''' <summary>
   ''' Unlike AddFloor, the dialog is always shown. SelectFloor is raised for the active floor,
   ''' which may differ from the edited one, so the host can refresh; the tabs themselves are not
   ''' rebuilt here.
   ''' </summary>
   Public Sub EditFloor(ByVal floor As Floor)
      Using aFrm As New frmGetFloorProperties(building, floor)
         If aFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim UndoCmd As New ModifyFloorCommand(building, floor,
                                                  _Strings.LocalizedString("ModifyFloor"),
                                                  aFrm.FloorName, aFrm.FloorElevation,
                                                  aFrm.FloorHeight, aFrm.FloorNetHeight)
            RaiseEvent UndoableCommand(UndoCmd)
            RaiseEvent SelectFloor(building.ActiveFloor)
         End If
      End Using
   End Sub

   Public Sub ReloadFloors()
      AddFloorButtons()
   End Sub

   ''' <summary>
   ''' Stops at the first tab whose Tag is this floor instance; if there is no such tab, nothing
   ''' changes.
   ''' </summary>
   Public Sub SetActiveFloorTab(ByVal floor As Floor)
      For Each tab As UltraTab In _tabStrip.Tabs
         If tab.Tag Is floor Then
            tab.Active = True
            tab.Selected = True
            Exit Sub
         End If
      Next
   End Sub

   Private Sub _tabStrip_ActiveTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.ActiveTabChangedEventArgs) Handles _tabStrip.ActiveTabChanged
      ' Activations caused by AddFloorButtons rebuilding the tabs are not reported as user
      ' selections.
      If _ChangeByCode Then Exit Sub
      ''Catch the event of someone selecting a TAB
      RaiseEvent SelectFloor(CType(e.Tab.Tag, Floor))
   End Sub

   Private Sub MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
      ' Both buttons share this handler and are told apart by their control names. The delete text
      ' names the active floor because the delete button acts on it.
      Select Case CType(sender, Control).Name.ToLowerInvariant
         Case "buttonaddfloor"
            _StatusLabel.Text = _Strings.LocalizedString("AddFloor")
         Case "buttondeletefloor"
            _StatusLabel.Text = _Strings.LocalizedString("Delete_") & building.ActiveFloor.Name
      End Select
   End Sub

   Private Sub MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
      _StatusLabel.Text = ""
   End Sub

   Private Sub ButtonAddFloor_Click(ByVal sender As Object, ByVal e As EventArgs)
      AddFloor()
   End Sub

   Private Sub ButtonDeleteFloor_Click(ByVal sender As Object, ByVal e As EventArgs)
      DeleteFloor(building.ActiveFloor)
   End Sub

   Private Sub cmnuFloorTab_Click(ByVal sender As Object, ByVal e As EventArgs)
      If clickedFloor Is Nothing Then Return
      ' The sender's item name serves as the command name for Action.
      Action(CType(sender, ToolStripItem).Name, clickedFloor)
   End Sub

   Private Sub cmnuFloorTab_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
      ' Hit-tests the tab strip at the cursor position converted to client coordinates, so the
      ' menu knows which tab was right-clicked.
      Dim element As Infragistics.Win.UIElement = _tabStrip.UIElement.ElementFromPoint(_tabStrip.PointToClient(System.Windows.Forms.Cursor.Position))
      If Not element Is Nothing Then
         If TypeOf element.Parent Is Infragistics.Win.UltraWinTabs.TabItemUIElement Then
            clickedFloor = CType(CType(CType(element.Parent, Infragistics.Win.UltraWinTabs.TabItemUIElement).TabItem, UltraTab).Tag, Floor)
            Return
         End If
      End If
      ' When the click is not on a tab, the menu is cancelled so floor commands never run without
      ' a target floor.
      clickedFloor = Nothing
      e.Cancel = True
   End Sub

   ''' <summary>
   ''' Builds preview figures for a drag in three cases. Dragging the arrow-tip grip rotates the
   ''' symbol, dragging the arrow-back grip resizes it, and any other drag moves its center by the
   ''' DownPoint-to-CurrentPoint offset. The two grip cases need MovingGrip set as well as the
   ''' matching point type.
   ''' </summary>
   Public Shared Function GetNorthAnglePreview(ByVal vd As vdControls.vdFramedControl,
                                               ByVal DownPoint As aPoint, ByVal CurrentPoint As aPoint,
                                               ByVal NorthAngle As NorthAngle,
                                               ByVal MovingGrip As Boolean,
                                               language As String) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
      Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
      If MovingGrip And DownPoint.Type = Elements.aPoint.PointType.NorthAngleArrowTip Then
         ' Adding π reverses the direction returned by GetAngle toward the center before
         ' converting to degrees, so the arrow points from the center toward the cursor.
         Dim arrowAngle As Double = Angle.RToD(CurrentPoint.GetAngle(NorthAngle.Center) + System.Math.PI, False)
         figures.AddRange(Sketches.Sketcher2D.GetNorthAnglePreview(vd.BaseControl.ActiveDocument, NorthAngle.Center, NorthAngle.Size, arrowAngle,
                         language, True))
      ElseIf MovingGrip And DownPoint.Type = Elements.aPoint.PointType.NorthAngleArrowBack Then
         ' The new size is the planar distance from the center to the cursor; a cursor offset of
         ' (3, 4) from the center gives a size of 5.
         Dim size As Double = CurrentPoint.Distance2D(NorthAngle.Center)
         figures.AddRange(Sketches.Sketcher2D.GetNorthAnglePreview(vd.BaseControl.ActiveDocument, NorthAngle.Center, size, NorthAngle.Angle,
                         language, False))
      Else
         Dim center As New Point(NorthAngle.Center)
         center.Displace(New VelmeMex.Geometry.Line(DownPoint, CurrentPoint, ""))
         figures.AddRange(Sketches.Sketcher2D.GetNorthAnglePreview(vd.BaseControl.ActiveDocument, center, NorthAngle.Size, NorthAngle.Angle,
                         language, False))
      End If
      Return figures
   End Function

   ''' <summary>
   ''' Uses the same three cases as the preview, but selects the grip cases by FromPoint.IsGrip. It
   ''' always returns exactly one change, holding the new value and the symbol's current value so
   ''' the edit can be undone.
   ''' </summary>
   Public Shared Function GetMoveNorthAngleChanges(ByVal FromPoint As Elements.aPoint, ByVal CurrentPoint As Elements.aPoint,
                                                   ByVal NorthAngle As Elements.NorthAngle) As List(Of VelmeMex.Undo.UndoableChange)
      Dim changes As New List(Of VelmeMex.Undo.UndoableChange)
      If FromPoint.IsGrip AndAlso FromPoint.Type = Elements.aPoint.PointType.NorthAngleArrowTip Then
         Dim arrowAngle As Double = Angle.RToD(CurrentPoint.GetAngle(NorthAngle.Center) + System.Math.PI, True)
         changes.Add(New UndoableChange(NorthAngle, "Angle", arrowAngle, NorthAngle.Angle, Nothing, ""))
      ElseIf FromPoint.IsGrip AndAlso FromPoint.Type = Elements.aPoint.PointType.NorthAngleArrowBack Then
         Dim size As Double = CurrentPoint.Distance2D(NorthAngle.Center)
         changes.Add(New UndoableChange(NorthAngle, "Size", size, NorthAngle.Size, Nothing, ""))
      Else
         Dim center As New Point(NorthAngle.Center)
         ' The center is copied before being displaced, so NorthAngle.Center itself stays
         ' unchanged and serves as the old value.
         center.Displace(New VelmeMex.Geometry.Line(FromPoint, CurrentPoint, ""))
         changes.Add(New UndoableChange(NorthAngle, "Center", center, NorthAngle.Center, Nothing, ""))
      End If
      Return changes
   End Function

End Class

End Namespace
