' Turns edits from the distribution panel's tree, material context menu and dialogs into undoable
' `Tools.ElementCommand` objects, and replays those commands when they are done, undone or redone.
' Each editing path follows the same order. It builds a list of `UndoableChange` entries (target,
' property name, new value, old value), wraps them in a command that records the node, busbar
' selection, material and interface state, raises `DataChanged`, and then recalculates the active
' pinakas. `HandleUndoRedo` is the single place where a command's recorded state is put back. It
' switches the toolbar and `ActiveInterface`, restores the busbar selection, recalculates, and
' then either rebuilds the tree or just resets `ActiveElement`. The shared state is
' `ActiveInterface`, `ActivePinakas`, `ActiveNode` and `ActiveMaterial`, and these properties are
' read and written throughout.
Imports VelmeMex.TSystem
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Applications.SimpleLocalization

Namespace UI
Partial Public Class pnlDistribution
	Inherits System.Windows.Forms.UserControl

#Region " Prcedures - Functions "


	''' <summary>
	''' Rebuilds the tree around the current node and puts the busbar selection back afterwards.
	''' Nothing is done while the control is hidden. Only a `pnlCircuits` interface gets its active
	''' and selected busbar elements restored.
	''' </summary>
	Private Sub ReloadAction()
		If Visible = False Then Exit Sub

		' These three values are read from `ActiveInterface` before `LoadMyTree` runs, because
		' rebuilding the tree can replace the state they come from.
		Dim MyAN = ActiveNode
		Dim MyABE = ActiveBusBarElement
		Dim MySBE = SelectedBusBarElements
		LoadMyTree(MyAN)
		' If the rebuilt tree selects nothing, the first root node is selected.
		If MyTree.SelectedNode Is Nothing Then MyTree.SelectedNode = MyTree.Nodes(0)
		If TypeOf ActiveInterface Is pnlCircuits Then DirectCast(ActiveInterface, UI.pnlCircuits).SelectBusBarElement(MyABE, MySBE)
	End Sub

	''' <summary>
	''' Updates the state if the panels that this interface contains, by updating the splitter panels position and the size of the splitter panels 
	''' </summary>
	''' <param name="NextActiveInterface">The next active Interface</param>
	Private Sub UpdatedSplitterPositions(ByVal NextActiveInterface As IDistributionControl)
		' The outer splitter's second panel collapses only when the interface has neither a vector
		' drawing nor pictures. Example: an interface with controls and pictures but no drawing
		' keeps both outer panels and collapses only the inner first panel.
		SplitPanelsAndVDraw.Panel1Collapsed = Not NextActiveInterface.HasControlsArea
		SplitPanelsAndVDraw.Panel2Collapsed = Not (NextActiveInterface.HasVectorDrawingArea OrElse NextActiveInterface.HasPicturesArea)
		SplitVdrawAndImages.Panel1Collapsed = Not NextActiveInterface.HasVectorDrawingArea
		SplitVdrawAndImages.Panel2Collapsed = Not NextActiveInterface.HasPicturesArea
	End Sub
	''' <summary>
	''' `Select Case True` tests the cases in order and the first true one wins. For `pnlNodeData`
	''' the active pinakas's incomer circuit is returned. For `pnlIncomer` the panel's own active
	''' incomer is returned, but only while `ActivePinakas` is set. Any other interface yields
	''' `Nothing`.
	''' </summary>
	Private ReadOnly Property ActiveBusBarElement As Elements.BusbarElement
		Get
			Select Case True
				Case TypeOf ActiveInterface Is pnlCircuits
					Return DirectCast(ActiveInterface, UI.pnlCircuits).ActiveBusBarElement
				Case TypeOf ActiveInterface Is pnlSinglelineDiagram
					Return DirectCast(ActiveInterface, UI.pnlSinglelineDiagram).ActiveBusBarElement
				Case TypeOf ActiveInterface Is pnlNodeData AndAlso ActivePinakas IsNot Nothing
					Return ActivePinakas.IncomerCircuit
				Case TypeOf ActiveInterface Is pnlIncomer AndAlso ActivePinakas IsNot Nothing
					Return DirectCast(ActiveInterface, UI.pnlIncomer).ActiveIncomerCircuit
				Case Else
					Return Nothing
			End Select
		End Get
	End Property
	''' <summary>
	''' The `Else` branch returns a new empty list instead of `Nothing`, so callers such as
	''' `ReloadAction` and the command constructors can pass the result on without a null check.
	''' </summary>
	Private ReadOnly Property SelectedBusBarElements As List(Of Elements.BusbarElement)
		Get
			Select Case True
				Case TypeOf ActiveInterface Is pnlCircuits
					Return DirectCast(ActiveInterface, UI.pnlCircuits).ActiveAndSelectedBusBarElement
				Case TypeOf ActiveInterface Is pnlSinglelineDiagram
					Return DirectCast(ActiveInterface, UI.pnlSinglelineDiagram).SelectedBusBarElement
				Case Else
					Return New List(Of Elements.BusbarElement)
			End Select
		End Get
	End Property

	''' <summary>
	''' Applies a command's recorded state after "afterdo", "afterundo" or "afterredo". The command
	''' name is compared case-insensitively. Undo restores the `Before*` state and do/redo restore
	''' the `After*` state. Any other name only switches the interface and recalculates. An argument
	''' that is not an `ElementCommand` is ignored.
	''' </summary>
	Private Sub HandleUndoRedo(ByVal cmd As String, ByVal arg As Object)
		Dim ec = TryCast(arg, Tools.ElementCommand)
		If ec Is Nothing Then Exit Sub
		'Check ActiveInterface and toolbar loaded ..
		If ec.ActiveInterface IsNot ActiveInterface Then
			' In the "DistributionPanel" group, each option button whose key starts with
			' "distribution" ends up checked exactly when its `Tag` equals the type of the
			' command's interface. The toolbar therefore matches the interface being switched to.
			Dim MyGroup = ToolSet.GetGroup("DistributionPanel")
			For Each t In MyGroup.Tools
				If t.Key.ToLowerInvariant.StartsWith("distribution") AndAlso t.GetType Is GetType(WindowsForms.Toolsets.OptionButton) Then DirectCast(t, WindowsForms.Toolsets.OptionButton).Checked = CBool(t.Tag Is ec.ActiveInterface.GetType)
			Next
			RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon.Tabs.Item(0), False)
			' The busbar selection is restored before `ActiveInterface` is reassigned, and only
			' when the command was recorded on the circuits interface.
			If ec.ActiveInterface Is CircuitsInterface Then
				If cmd.ToLowerInvariant = "afterundo" Then
					CircuitsInterface.SelectBusBarElement(ec.ActiveBusbarElementBeforeExecution, ec.SelectedBusbarElementBeforeExecution)
				ElseIf cmd.ToLowerInvariant = "afterredo" OrElse cmd.ToLowerInvariant = "afterdo" Then
					CircuitsInterface.SelectBusBarElement(ec.ActiveBusbarElementAfterExecution, ec.SelectedBusBarElementAfterExecution)
				End If
			End If
			ActiveInterface = ec.ActiveInterface
		End If

		' The exact-type test (`GetType Is`) means only objects whose runtime type is exactly
		' `Elements.Pinakas` are recalculated. The node recorded after execution is used for undo
		' as well. The kW and incomer cable are computed before the low-voltage DU totals.
		If ec.RecalculatePinakas AndAlso ec.ActiveNodeAfterExecution.GetType Is GetType(Elements.Pinakas) Then DirectCast(ec.ActiveNodeAfterExecution, Elements.Pinakas).CalculatekWAndIncomerCable(True) : DirectCast(ec.ActiveNodeAfterExecution, Elements.Pinakas).CalculateLowVoltagePinakesDUTotal()
		If cmd.ToLowerInvariant = "afterundo" Then
			' When `ReloadPanels` is set, the whole tree is rebuilt around the recorded node.
			' Otherwise only `ActiveElement` is moved. The material is restored only when the
			' command recorded one, so a command without a material keeps the current one.
			If ec.ReloadPanels Then LoadMyTree(ec.ActiveNodeBeforeExecution) Else ActiveElement = ec.ActiveNodeBeforeExecution
			If ec.ActiveMaterialBeforeExecution IsNot Nothing Then ActiveMaterial = ec.ActiveMaterialBeforeExecution
		ElseIf cmd.ToLowerInvariant = "afterredo" OrElse cmd.ToLowerInvariant = "afterdo" Then
			If ec.ReloadPanels Then LoadMyTree(ec.ActiveNodeAfterExecution) Else ActiveElement = ec.ActiveNodeAfterExecution
			If ec.ActiveMaterialAfterExecution IsNot Nothing Then ActiveMaterial = ec.ActiveMaterialAfterExecution
		End If
	End Sub

	''' <summary>
	''' Returns the `Tag` of the first checked option button in the "TeeviewPopup" menu, converted
	''' through `Integer`. If no button is checked, `Nothing` is returned.
	''' </summary>
	Public ReadOnly Property PanelView As Forms.PanelViews
		Get
			Dim tPopMain As WindowsForms.Toolsets.PopupMenu = ToolSet.GetTool("TeeviewPopup")
			For Each t As WindowsForms.Toolsets.OptionButton In tPopMain.Tools
				If t.Checked Then Return CInt(t.Tag)
			Next
			Return Nothing
		End Get
	End Property
	''' <summary>
	''' Reflects the checked state of the "AutoConnectSubNodes" state tool on each read; no copy is
	''' kept.
	''' </summary>
	Private ReadOnly Property _AutoConnectSubNodes As Boolean
		Get
			Return ToolSet.StateTool("AutoConnectSubNodes").Checked
		End Get
	End Property

#End Region


	''' <summary>
	''' Shows the material properties dialog for `ActiveMaterial`. The form is created once and
	''' reused on later calls. On OK, each edited property becomes one change holding the new value
	''' and then the old one, and all changes go into a single command so one undo reverts the whole
	''' dialog. After the command is raised, the pinakas is recalculated and the active sub-panel is
	''' refreshed.
	''' </summary>
	Public Sub EditMaterialProperties()
		If ActiveMaterial Is Nothing Then Exit Sub
		If _frmEMP Is Nothing Then _frmEMP = New frmEditMaterialProperties
		If _frmEMP.ShowDialog(ActiveMaterial, Project.ElectricalSettings) = DialogResult.OK Then
			Dim MyChangesList As New List(Of Undo.UndoableChange)
			Dim MyNewData = _frmEMP.Material
			'Power take off
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.IsStartOfAuxSubBusbar), MyNewData.IsStartOfAuxSubBusbar, ActiveMaterial.IsStartOfAuxSubBusbar))
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.NoOfElementsInSubBusbar), MyNewData.NoOfElementsInSubBusbar, ActiveMaterial.NoOfElementsInSubBusbar))
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.DistanceBetweenElements), MyNewData.DistanceBetweenElements, ActiveMaterial.DistanceBetweenElements))
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.MaterialDetailManually), MyNewData.MaterialDetailManually, ActiveMaterial.MaterialDetailManually))
			'Ib factor
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.Ib_Factor), MyNewData.Ib_Factor, ActiveMaterial.Ib_Factor))
			'Material details
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.Attribute1), MyNewData.Attribute1, ActiveMaterial.Attribute1))
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.Attribute2), MyNewData.Attribute2, ActiveMaterial.Attribute2))
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.Attribute3), MyNewData.Attribute3, ActiveMaterial.Attribute3))
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.Attribute4), MyNewData.Attribute4, ActiveMaterial.Attribute4))
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.ManuallyAttribute1), MyNewData.ManuallyAttribute1, ActiveMaterial.ManuallyAttribute1))
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.ManuallyAttribute2), MyNewData.ManuallyAttribute2, ActiveMaterial.ManuallyAttribute2))
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.ManuallyAttribute3), MyNewData.ManuallyAttribute3, ActiveMaterial.ManuallyAttribute3))
			MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.ManuallyAttribute4), MyNewData.ManuallyAttribute4, ActiveMaterial.ManuallyAttribute4))
			' The library detail is recorded only when the new data is in manual-detail mode.
			' Otherwise the current detail is left untouched.
			If MyNewData.MaterialDetailManually Then MyChangesList.Add(New Undo.UndoableChange(ActiveMaterial, NameOf(ActiveMaterial.libMaterialDetails), MyNewData.LibMaterialDetails, ActiveMaterial.LibMaterialDetails))

			' For overcurrent protection, the rated current from the dialog is stored on the
			' object the material belongs to. A non-incomer circuit stores it on its cable, an
			' incomer stores it on the pinakas's incomer fields, and a busbar stores it on itself.
			' The type checks are exact, so derived types fall through.
			If ActiveMaterial.ApplicationField = Libraries.Material.ApplicationsField.OverCurrentProtection Then
				If ActiveMaterial.ItemWithMaterials.GetType Is GetType(Elements.Circuit) Then
					Dim MyCCT As Elements.Circuit = ActiveMaterial.ItemWithMaterials
					If MyCCT.Role <> Elements.Circuit.Roles.Incomer Then 
						MyChangesList.Add(New Undo.UndoableChange(MyCCT.Cable, NameOf(MyCCT.Cable.InUser), _frmEMP.In, MyCCT.Cable.InUser))
						MyChangesList.Add(New Undo.UndoableChange(MyCCT.Cable, NameOf(MyCCT.Cable.InManuallyFlag), _frmEMP.InManually, MyCCT.Cable.InManuallyFlag))
					Else
						MyChangesList.Add(New Undo.UndoableChange(MyCCT.Pinakas, NameOf(MyCCT.Pinakas.InIncomerUser), _frmEMP.In, MyCCT.Pinakas.InIncomerUser))
						MyChangesList.Add(New Undo.UndoableChange(MyCCT.Pinakas, NameOf(MyCCT.Pinakas.InIncomerManually), _frmEMP.InManually, MyCCT.Pinakas.InIncomerManually))
					End If
				ElseIf ActiveMaterial.ItemWithMaterials.GetType Is GetType(Elements.BusBar) Then
					Dim MyBB As Elements.BusBar = ActiveMaterial.ItemWithMaterials
					MyChangesList.Add(New Undo.UndoableChange(MyBB, NameOf(MyBB.InUser), _frmEMP.In, MyBB.InUser))
					MyChangesList.Add(New Undo.UndoableChange(MyBB, NameOf(MyBB.InManuallyFlag), _frmEMP.InManually, MyBB.InManuallyFlag))
				End If
			End If

			'Accessories
			For Each l As Elements.SwitchgearAccessory In ActiveMaterial.Accessories
				MyChangesList.Add(Undo.UndoableChange.RemoveFromList(l, ActiveMaterial.Accessories))
			Next
			For Each l As Elements.SwitchgearAccessory In MyNewData.Accessories
				MyChangesList.Add(Undo.UndoableChange.AddToList(l, ActiveMaterial.Accessories))
			Next

			' The node before and after is the same active pinakas because the edit does not move
			' the tree selection. `ReloadPanels` is False, so undo and redo only reset
			' `ActiveElement`. `RecalculatePinakas` makes `HandleUndoRedo` recompute the kW,
			' incomer cable and DU totals on replay.
			Dim Ucmd As New Tools.ElementCommand(MyChangesList, "", ActivePinakas, ActivePinakas, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement, False)
			Ucmd.SelectedBusBarElementAfterExecution = SelectedBusBarElements
			Ucmd.ActiveMaterialBeforeExecution = ActiveMaterial
			Ucmd.ActiveMaterialAfterExecution = ActiveMaterial
			Ucmd.ActiveInterface = ActiveIDistributionControl
			Ucmd.ReloadBusBarElements = True
			Ucmd.RecalculatePinakas = True
			Ucmd.ReloadMaterials = True
			Ucmd.ReloadPanels = False
			RaiseEvent DataChanged(Ucmd, Me)
			' This recalculation covers the first execution. On replay, `HandleUndoRedo` runs
			' `CalculatekWAndIncomerCable` and the DU totals but not `CalculateCircuits`.
			ActivePinakas.CalculateCircuits(True)
			ActivePinakas.CalculatekWAndIncomerCable(True)
			ActiveIDistributionControl.UpdateControls()
			ActiveMaterial = Ucmd.ActiveMaterialAfterExecution
		End If
	End Sub
	''' <summary>
	''' Swaps protective devices across the whole active pinakas for library alternatives with a new
	''' breaking capacity. The candidates are every busbar element found recursively, plus the
	''' incomer and any extra incomers. Only overcurrent-protection materials are considered. MCBs
	''' and MCCBs are skipped when the dialog excludes them, but ACBs have no such flag. MCBs are
	''' matched by Icn, and MCCBs and ACBs by Icu.
	''' </summary>
	Public Sub SetPinakasIcn()
		If ActivePinakas Is Nothing Then Exit Sub
		Dim MyFrm As New frmSetPinakasIcn(ActivePinakas, Project.ElectricalSettings)
		If MyFrm.ShowDialog = DialogResult.OK Then
			Dim MyChangesList As New List(Of Undo.UndoableChange)
			' The list returned by `GetBusBarElementsRecursive` is appended to directly, so the
			' incomer circuits are handled in the same loop.
			Dim MyAllBusbarElements = ActivePinakas.MainBusbar.GetBusBarElementsRecursive : MyAllBusbarElements.Add(ActivePinakas.IncomerCircuit)
			For Each c In ActivePinakas.ExtraIncomerCircuits
				MyAllBusbarElements.Add(c)
			Next
			For Each BE In MyAllBusbarElements
				For Each m In BE.Materials
					If m.ApplicationField <> Libraries.Material.ApplicationsField.OverCurrentProtection Then Continue For
					If m.ProtectiveDevice = Libraries.Material.ProtectiveDeviceTypes.MCB AndAlso MyFrm.ChangeMCBs = False Then Continue For
					If m.ProtectiveDevice = Libraries.Material.ProtectiveDeviceTypes.MCCB AndAlso MyFrm.ChangeMCCBs = False Then Continue For
					Dim mNew As Libraries.Material = Nothing
					If m.ProtectiveDevice = Material.ProtectiveDeviceTypes.MCB Then
						mNew = SwitchgearMaterials.SharedLib.GetIcnAlternative(m.LibMaterial, MyFrm.I_cn)
					ElseIf m.ProtectiveDevice = Libraries.Material.ProtectiveDeviceTypes.MCCB Or m.ProtectiveDevice = Libraries.Material.ProtectiveDeviceTypes.ACB Then
						mNew = SwitchgearMaterials.SharedLib.GetIcuAlternative(m.LibMaterial, MyFrm.I_cu)
					End If
					' When the library has no alternative, that material keeps its current device
					' and produces no change.
					If mNew Is Nothing Then Continue For
					MyChangesList.Add(New Undo.UndoableChange(m, NameOf(m.LibMaterial), mNew, m.LibMaterial))
					If m.MaterialDetailManually Then
						If m.LibMaterialDetails IsNot Nothing Then
							' The manual detail is carried over by position. The index of the
							' current detail in the current library material is used to pick an
							' entry from the alternative. If there is no entry at that position,
							' the detail is not carried over.
							Dim MyCurrentMaterialIndex As Integer = m.LibMaterial.MaterialDetails.IndexOf(m.LibMaterialDetails)
							' Example: if the current detail is at index 2 and the alternative has
							' 3 details, the alternative's third detail is used. If the
							' alternative has only 2, the detail is not changed, but the library
							' material still is. An index of -1 means the detail was not found in
							' the current material.
							If MyCurrentMaterialIndex >= 0 AndAlso MyCurrentMaterialIndex < mNew.MaterialDetails.Count Then MyChangesList.Add(New Undo.UndoableChange(m, NameOf(m.LibMaterialDetails), mNew.MaterialDetails.Item(MyCurrentMaterialIndex), m.LibMaterialDetails))
						End If
					End If
				Next
			Next

			' The command is built exactly as in `EditMaterialProperties`, so undo and redo
			' recalculate the pinakas without rebuilding the tree.
			Dim Ucmd As New Tools.ElementCommand(MyChangesList, "", ActivePinakas, ActivePinakas, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement, False)
			Ucmd.SelectedBusBarElementAfterExecution = SelectedBusBarElements
			Ucmd.ActiveMaterialBeforeExecution = ActiveMaterial
			Ucmd.ActiveMaterialAfterExecution = ActiveMaterial
			Ucmd.ActiveInterface = ActiveIDistributionControl
			Ucmd.ReloadBusBarElements = True
			Ucmd.RecalculatePinakas = True
			Ucmd.ReloadMaterials = True
			Ucmd.ReloadPanels = False
			RaiseEvent DataChanged(Ucmd, Me)
			ActivePinakas.CalculateCircuits(True)
			ActivePinakas.CalculatekWAndIncomerCable(True)
			ActiveIDistributionControl.UpdateControls()
			ActiveMaterial = Ucmd.ActiveMaterialAfterExecution
		End If
	End Sub

	Private Sub MyTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MyTree.AfterSelect
		' `SetView` runs first so that `ActiveInterface` and `ActivePinakas` reflect the newly
		' selected node before the circuits panel is told what to select.
		SetView()

		' On the circuits view, the first circuit of the new pinakas becomes active with no extra
		' selection. A pinakas with no circuits leaves the panel as `SetView` set it.
		If ActiveInterface.GetType Is GetType(pnlCircuits) Then If ActivePinakas.AllCircuits.Count > 0 Then DirectCast(ActiveInterface, UI.pnlCircuits).SelectBusBarElement(ActivePinakas.AllCircuits(0), Nothing)
		EnableDisableTools()
	End Sub
	Private Sub MyTree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseClick, MyBusBarsTree.NodeMouseClick
		' A right-click also selects the node, so a context menu acts on the clicked node rather
		' than on the previous selection. The handler is shared by both trees.
		If e.Button = MouseButtons.Right Then DirectCast(sender, TreeView).SelectedNode = e.Node

	End Sub
	''' <summary>
	''' Forwards a sub-panel's change and records it locally. A plain `Undo.Command` is wrapped in a
	''' new `ElementCommand` built from its changes and description, so interface and node state can
	''' be attached. Node state is filled from `ActiveElement` only when the sub-panel left it
	''' empty. A `Nothing` command is raised as `Nothing` and skips `HandleUndoRedo`.
	''' </summary>
	Private Sub SubPanels_DataChanged(ByVal cmd As Undo.Command, ByVal sender As Object)
		Dim MyChanges As Tools.ElementCommand = Nothing
		If cmd IsNot Nothing Then
			If cmd.GetType Is GetType(Tools.ElementCommand) Then MyChanges = cmd Else MyChanges = New Tools.ElementCommand(cmd.Changes, cmd.Description)
			MyChanges.ActiveInterface = ActiveIDistributionControl
			If MyChanges.ActiveNodeBeforeExecution Is Nothing Then MyChanges.ActiveNodeBeforeExecution = ActiveElement
			If MyChanges.ActiveNodeAfterExecution Is Nothing Then MyChanges.ActiveNodeAfterExecution = ActiveElement
		End If
		RaiseEvent DataChanged(MyChanges, sender)
		'Reload Master Tools and create history point
		If MyChanges IsNot Nothing Then HandleUndoRedo("afterdo", MyChanges)
	End Sub
	Private Sub SubPanels_UpdateVisualisedToolset(ByVal ToolElement As Object, ByVal DeleteExisting As Boolean)
		' The sub-panel's arguments are ignored: the first ribbon tab is always passed, with True.
		RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon.Tabs.Item(0), True)
	End Sub
	Private Sub SubPanels_FocusRibbonTab(ByVal keyString As String)
		RaiseEvent FocusRibbonTab(keyString)
	End Sub
	''' <summary>
	''' `Tool` is `ByRef`, so whichever outer handler answers `GetTool` hands the tool straight back
	''' to the asking sub-panel.
	''' </summary>
	Private Sub SubPanels_GetTool(ByVal Key As String, ByRef Tool As WindowsForms.Toolsets.Tool)
		RaiseEvent GetTool(Key, Tool)
	End Sub
	Private Sub SubPanels_GenericEvent(ByVal Sender As Object, ByVal Name As String, ByRef arg As Object)
		RaiseEvent GenericEvent(Sender, Name, arg)
	End Sub

	''' <summary>
	''' Handles the node renaming functionality for the object trees.
	''' </summary>
	''' <param name="sender">The object that raises the renaming event.</param>
	''' <param name="e">The event arguments.</param>
	''' <remarks>
	''' This procedure handles what happens when you try to rename a node, whether it is allowed or not.  
	''' It first checks if the node name is empty or whitespace. If it is, the renaming is cancelled.
	''' If the name is not empty, an undoable change list is created with the new name and the old name is recorded.
	''' An instance of the <c>Tools.ElementCommand</c> is created and configured with necessary information such as the active node, pinakas, bus bar element, etc. The command is then executed and marked as changed using the <c>DataChanged</c> event.
	''' </remarks>
	Private Sub MyTree_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles MyTree.AfterLabelEdit
		' Label editing is switched off after every edit, so a new edit starts only when it is
		' enabled again elsewhere.
		MyTree.LabelEdit = False

		' A `Nothing` label (edit ended without a change) or a whitespace-only label is rejected
		' and the old name stays.
		If e.Label Is Nothing OrElse e.Label.Trim.Length = 0 Then
			e.CancelEdit = True
		Else
			Dim MyChangesList As New List(Of Undo.UndoableChange)
			MyChangesList.Add(New Undo.UndoableChange(ActiveNode, NameOf(ActiveNode.ShortName), e.Label, ActiveNode.ShortName))
			' The command description is taken from the localized "cmnuRename" text.
			Dim Ucmd As New Tools.ElementCommand(MyChangesList, Me("cmnuRename", New String() {}), ActivePinakas, ActivePinakas, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement, False)
			Ucmd.SelectedBusBarElementAfterExecution = SelectedBusBarElements
			Ucmd.ActiveInterface = ActiveIDistributionControl
			Ucmd.ReloadPanels = True
			' The edit is cancelled even for a valid name, so the tree does not apply the text
			' itself. Because `ReloadPanels` is True, the "afterdo" replay rebuilds the tree,
			' which shows the new `ShortName`.
			e.CancelEdit = True
			RaiseEvent DataChanged(Ucmd, Me)
			'Create history point
			HandleUndoRedo("afterdo", Ucmd)
		End If
	End Sub

	Private Sub cmnuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' The menu item's `Tag` is the action key passed to `Action`. `CStr` turns a `Nothing` tag
		' into an empty string, so items without a tag do nothing.
		If CStr(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Tag) = "" Then Exit Sub
		Action(CStr(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Tag), Nothing)
	End Sub

	Private Sub ImageStripPicBoxActivated(ByVal sender As Object, ByVal picBox As System.Windows.Forms.PictureBox)
		' The picture box's `Tag` holds the material it displays, and that object is passed on
		' as-is.
		RaiseEvent MaterialActivated(picBox.Tag, ActiveIDistributionControl)
	End Sub

	Private Sub ContextMaterials_Opening(sender As Object, e As System.EventArgs) Handles ContextMaterials.Opening
		Dim MyPc As System.Windows.Forms.PictureBox = TryCast(DirectCast(sender, System.Windows.Forms.ContextMenuStrip).SourceControl, System.Windows.Forms.PictureBox)
		' Every material command is disabled when the menu was not opened from a picture box, when
		' there is no pinakas, or when the main busbar is the active element.
		If MyPc Is Nothing OrElse ActivePinakas Is Nothing OrElse ActiveBusBarElement Is ActivePinakas.MainBusbar Then
			cmnuAddMaterial.Enabled = False : cmnuEditMaterial.Enabled = False : cmnuMoveMaterialUp.Enabled = False : cmnuMoveMaterialDown.Enabled = False : cmnuDeleteMaterial.Enabled = False
			cmnuMCCBSettings.Visible = False 'MCCB Setting 


			cmnuMaterialProperties.Enabled = False
			cmnuMaterialDataSheet.Enabled = False
			cmnuMaterialCategoryTopic.Enabled = False
		Else
			' Opening the menu makes the clicked picture's material the active one, so every later
			' menu command acts on it.
			ActiveMaterial = MyPc.Tag
			Dim MyCircuit As Elements.Circuit = TryCast(ActiveMaterial.ItemWithMaterials, Elements.Circuit)
			Dim IsExtraIncomer As Boolean = MyCircuit IsNot Nothing AndAlso MyCircuit.IsExtraIncomer AndAlso MyCircuit.Load.FeedingSource.ConnectionMode = Elements.Source.SouceConnectionModes.OneChangeOverSwitch

			cmnuAddMaterial.Enabled = True
			cmnuEditMaterial.Enabled = True
			' Move up is disabled for the first material and move down for the last one in the
			' owner's list.
			cmnuMoveMaterialUp.Enabled = ActiveMaterial.ItemWithMaterials.Materials.IndexOf(ActiveMaterial) <> 0
			cmnuMoveMaterialDown.Enabled = Not ActiveMaterial.ItemWithMaterials.Materials.LastItem.Equals(ActiveMaterial)
			' Delete needs at least two materials. The exception is an extra incomer fed through
			' one change-over switch, which may lose its last material.
			cmnuDeleteMaterial.Enabled = IsExtraIncomer OrElse ActiveMaterial.ItemWithMaterials.Materials.Count > 1

			If ActiveMaterial.LibMaterial IsNot Nothing Then
				' MCCB settings appear only in the electrical design application, and only when
				' the library material is an overcurrent protective device.
				cmnuMCCBSettings.Visible = VelmeMex.Applications.Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign AndAlso ActiveMaterial.LibMaterial.IsOverCurrentProtectiveDevice
			Else
				cmnuMCCBSettings.Visible = False
			End If
			cmnuMaterialProperties.Enabled = True
			cmnuMaterialDataSheet.Enabled = True
			cmnuMaterialCategoryTopic.Enabled = True
		End If
	End Sub

	Private Sub cmnuMaterialProperties_Click(sender As Object, e As EventArgs) Handles cmnuMaterialProperties.Click
		EditMaterialProperties()
	End Sub

	Private Sub cmnuMaterialDataSheet_Click(sender As Object, e As EventArgs) Handles cmnuMaterialDataSheet.Click
		' The manufacturer setting selects which product number and data-sheet link are read from
		' the library detail.
		Dim MyList = Project.ElectricalSettings.MaterialsManufacturer
		If ActiveMaterial.LibMaterialDetails Is Nothing Then Exit Sub

		Dim ProductNo As String = ActiveMaterial.LibMaterialDetails.ProductNO(MyList)
		Dim url = ActiveMaterial.LibMaterialDetails.ProductDataSheet(MyList)
		Dim noUrl As String = L("No data sheet link is defined", "Δεν ορίστηκε ο σύνδεσμός του φύλλου δεδομένων")
		Dim msg1 As String = L("Search for switchboard meterial  data sheet link", "Αναζήτηση συνδέσμου φύλλου δεδομένων υλικού πίνακα")

		' When no link exists, a warning shows the material name, manufacturer and product number
		' instead of opening anything.
		If String.IsNullOrWhiteSpace(url) Then
			Dim Msg As String = String.Format("{0}{1}Εμπορικό σήμα : {2}{3}Κωδικός προϊόντος : {4}{5}{6}{7}",
												  ActiveMaterial.Name, vbNewLine, MyList, vbNewLine, ProductNo, vbNewLine, vbNewLine, noUrl)
			MsgBox(Msg, MsgBoxStyle.Exclamation, msg1)

			Exit Sub
		End If
		Try
			' `Process.Start` hands the link to the system's default handler.
			Process.Start(url)
		Catch ex As Exception

		End Try

	End Sub

End Class
End Namespace
