' Handles events for the feeder library panel, which has a tree of feeder categories and feeders,
' a materials grid, a feeders grid, a favorites grid and a property grid. Each edit is built as a
' list of UndoableChange entries, wrapped in a Command that gets LoadTreeAndSelect and the active
' feeder, executed, and then raised through DataChanged. Commands raised by child controls are
' forwarded the same way. Label editing uses _DeleteShortcutKeys, which BeforeLabelEdit saves and
' AfterLabelEdit restores.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports Infragistics
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.BasicOperations
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.Libraries
Imports VelmeMex.NationalStandards
Imports VelmeMex.Reports
Imports VelmeMex.Reports.Win
Imports VelmeMex.Serialization
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.Treeview
Imports VelmeMex.WindowsForms.UltraGridExt
Imports VelmeMex.WindowsForms.XControls
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.ControlUtilities
Imports VectorDraw.Professional.vdCollections.Interfaces
Imports VectorDraw.Professional.vdObjects

Namespace Libraries.UI
Partial Public Class pnlLibCircuits
	Inherits UserControl
	Implements IDataChanger, IHasHelp, IHasToolSet, VelmeMex.WindowsForms.ILocalizable, IRaisesGenericEvent, IReceivesActions, IPanelWithVdraw



#Region " Get Material And deeper "

	''' <summary>
	''' Moves the active material one place later in the active feeder's MaterialGUIDs as a single
	''' remove-then-insert command. newidx is taken before the removal, so with [A,B,C] and A
	''' active, newidx is 1, removal leaves [B,C], and the insert gives [B,A,C].
	''' </summary>
	Private Sub BtnMoveDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMoveDown.Click
		If GridDetails.ActiveRow Is Nothing Then Exit Sub

		Dim mat As Material = GridDetails.ActiveRow.ListObject
		' The last material has no later slot, and its newidx would be past the end of the
		' shortened list.
		If ActiveFeeder.GetMaterials.Last Is mat Then Exit Sub

		Dim newidx As Integer = ActiveFeeder.MaterialGUIDs.IndexOf(mat.guid.ToString()) + 1

		Dim cmd As Command = Nothing
		Dim undoChanges = New List(Of UndoableChange)
		undoChanges.Add(UndoableChange.RemoveFromList(mat.guid.ToString(), ActiveFeeder.MaterialGUIDs, Nothing, "", -1))
		undoChanges.Add(UndoableChange.AddToList(mat.guid.ToString(), ActiveFeeder.MaterialGUIDs, Nothing, "", newidx))
		cmd = New Command(undoChanges, _Controls.GetString("%%MoveMaterials%%"), AddressOf LoadTreeAndSelect, ActiveFeeder)

		cmd.Execute(False)
		RaiseEvent DataChanged(cmd, Me)

		' After the command runs, the bound controls, drawing, photos and materials grid are
		' reloaded from the feeder so they show the new order.
		_Controls.SetDatasource(ActiveFeeder, "Feeders")
		UpdateCircuitDrawing(ActiveFeeder)
		UpdateCircuitPhotos(ActiveFeeder)

		_xGridDetails.Datasource = ActiveFeeder.GetMaterials
		EnableDisableTools()

	End Sub


	''' <summary>
	''' The body is empty, so key strokes routed through IReceivesActions have no effect here.
	''' </summary>
	Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

	End Sub

	Private Sub _Controls_ControlChangedData(ByVal sender As XControl, ByVal cmd As Command)
		RaiseEvent DataChanged(cmd, Me)

		' Only the first change is checked; if it renamed the feeder's Code, the tree node label
		' is updated to match.
		If cmd.Changes.Count > 0 AndAlso cmd.Changes(0).PropertyName = "Code" Then
			If ActiveFeeder IsNot Nothing Then
				MyTree.SelectedNode.Text = ActiveFeeder.Code
			End If
		End If
	End Sub

	Private Sub GridDetails_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridDetails.AfterRowActivate
		UpdateControls()
	End Sub

	''' <summary>
	''' Only category and feeder nodes can be renamed; BeginEdit starts the label edit that
	''' BeforeLabelEdit and AfterLabelEdit wrap.
	''' </summary>
	Private Sub cmnuRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuRename.Click
		If MyTree.SelectedNode Is Nothing Then Exit Sub

		If MyTree.SelectedNode.Tag.GetType Is GetType(FeederCategory) _
		Or MyTree.SelectedNode.Tag.GetType Is GetType(Feeder) Then
			MyTree.SelectedNode.BeginEdit()
		End If
	End Sub

	''' <summary>
	''' Handles AfterLabelEdit together with MyTree_AfterLabelEdit. In WinForms, e.Label is Nothing
	''' when the edit is cancelled or the text did not change, so no command is made.
	''' </summary>
	Private Sub MyTree_NodeExitEditMode(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles MyTree.AfterLabelEdit
		If e.Label Is Nothing Then
			Exit Sub
		End If

		Dim cmd As Command = Nothing
		Dim undoChanges = New List(Of UndoableChange)

		Select Case True
			' Categories are renamed through Name and feeders through Code, and an unchanged label
			' creates no command. Both cases use the RenameFeeder caption.
			Case e.Node.Tag.GetType Is GetType(FeederCategory)
				Dim Category = DirectCast(e.Node.Tag, FeederCategory)
				If Category.Name = e.Label Then
					Exit Sub
				End If

				undoChanges.Add(New UndoableChange(Category, "Name", e.Label, Category.Name, Nothing, ""))

			Case e.Node.Tag.GetType Is GetType(Feeder)
				Dim Panel = DirectCast(e.Node.Tag, Feeder)
				If Panel.Code = e.Label Then
					Exit Sub
				End If

				undoChanges.Add(New UndoableChange(Panel, "Code", e.Label, Panel.Code, Nothing, ""))

			' Any other node type rejects the typed label.
			Case Else
				e.CancelEdit = True
				Exit Sub
		End Select

		cmd = New Command(undoChanges, _Controls.GetString("%%RenameFeeder%%"), AddressOf LoadTreeAndSelect, ActiveFeeder)
		cmd.Execute(False)

		RaiseEvent DataChanged(cmd, Me)
	End Sub

	Private Sub MyTree_BeforeLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles MyTree.BeforeLabelEdit
		' While a label is being edited the Delete shortcut is removed, so pressing Delete edits
		' the text instead of running cmnuDelete.
		_DeleteShortcutKeys = cmnuDelete.ShortcutKeys
		cmnuDelete.ShortcutKeys = Keys.None
	End Sub

	Private Sub MyTree_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles MyTree.AfterLabelEdit
		cmnuDelete.ShortcutKeys = _DeleteShortcutKeys
	End Sub

	Private Sub MyTree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseClick
		MyTree.SelectedNode = e.Node
	End Sub

	''' <summary>
	''' Both favorites menu items go through Action, using the menu item's Name as the action key.
	''' </summary>
	Private Sub Context_Menu_Click(sender As Object, e As EventArgs) Handles cmnuAddToFavorites.Click, cmnuFavoriteRemove.Click
		Action(DirectCast(sender, ToolStripMenuItem).Name, Nothing)
	End Sub

	Private Sub cmnuCut_Click(sender As Object, e As EventArgs) Handles cmnuCut.Click
		ClipboardCopy(True)
	End Sub

	Private Sub cmnuCopy_Click(sender As Object, e As EventArgs) Handles cmnuCopy.Click
		ClipboardCopy(False)
	End Sub

	Private Sub cmnuPaste_Click(sender As Object, e As EventArgs) Handles cmnuPaste.Click
		ClipboardPaste()
	End Sub

	Private Sub cmnuAddFeeder_Click(sender As Object, e As EventArgs) Handles cmnuAddFeeder.Click
		AddFeeder()
	End Sub

	Private Sub cmnuDelete_Click(sender As System.Object, e As System.EventArgs) Handles cmnuDelete.Click
		If MyTree.SelectedNode Is Nothing Then Exit Sub

		' Deletion depends on the node's Tag type; nodes of any other type are ignored.
		Select Case True
			Case MyTree.SelectedNode.Tag.GetType Is GetType(FeederCategory)
				RemoveFeederCategory()

			Case MyTree.SelectedNode.Tag.GetType Is GetType(Feeder)
				RemoveFeeder()
		End Select
	End Sub

	Private Sub GridFeeders_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridFeeders.AfterRowActivate
		' Selects the activated row and shows the photos and drawing of the feeder bound to it.
		GridFeeders.ActiveRow.Selected = True

		Dim Panel = DirectCast(GridFeeders.ActiveRow.ListObject, Feeder)
		UpdateCircuitPhotos(Panel)
		UpdateCircuitDrawing(Panel)
	End Sub

	Private Sub GridPanels_DoubleClickRow(ByVal sender As Object, ByVal e As DoubleClickRowEventArgs) Handles GridFeeders.DoubleClickRow
		' Double-clicking a feeder row selects the tree node whose Tag is that same feeder.
		MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(e.Row.ListObject, MyTree.Nodes)
	End Sub

	'================================== Favorites ===================================================================================
	Private Sub _xFavorites_ChangedData(sender As XControl, cmd As Command)
		RaiseEvent DataChanged(cmd, Me)
	End Sub

	''' <summary>
	''' Tool states are checked again after activation and after deletion, because either can change
	''' what is allowed.
	''' </summary>
	Private Sub DBGridFavorites_AfterRowActivate(ByVal sender As Object, ByVal e As EventArgs) Handles DBGridFavorites.AfterRowActivate, DBGridFavorites.AfterRowsDeleted
		EnableDisableTools()
	End Sub

	''' <summary>
	''' Shows thumbnails of up to four of the favorite feeder's first materials. All four cells are
	''' cleared first so a re-initialized row keeps no old image. For example, a feeder with two
	''' materials fills Image1 and Image2 and leaves 3 and 4 empty, and a favorite with no Reference
	''' leaves all four empty.
	''' </summary>
	Private Sub DBGridFavorites_InitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs) Handles DBGridFavorites.InitializeRow
		Dim f = DirectCast(e.Row.ListObject, Favorite(Of Feeder))

		e.Row.Cells("UNBOUND_Image1").Value = Nothing
		e.Row.Cells("UNBOUND_Image2").Value = Nothing
		e.Row.Cells("UNBOUND_Image3").Value = Nothing
		e.Row.Cells("UNBOUND_Image4").Value = Nothing
		If f.Reference IsNot Nothing AndAlso f.Reference.GetMaterials.Length > 0 Then e.Row.Cells("UNBOUND_Image1").Value = VelmeMex.Imaging.Utils.GetImage(RelativeImagePath(f.Reference.GetMaterials(0).Image))
		If f.Reference IsNot Nothing AndAlso f.Reference.GetMaterials.Length > 1 Then e.Row.Cells("UNBOUND_Image2").Value = VelmeMex.Imaging.Utils.GetImage(RelativeImagePath(f.Reference.GetMaterials(1).Image))
		If f.Reference IsNot Nothing AndAlso f.Reference.GetMaterials.Length > 2 Then e.Row.Cells("UNBOUND_Image3").Value = VelmeMex.Imaging.Utils.GetImage(RelativeImagePath(f.Reference.GetMaterials(2).Image))
		If f.Reference IsNot Nothing AndAlso f.Reference.GetMaterials.Length > 3 Then e.Row.Cells("UNBOUND_Image4").Value = VelmeMex.Imaging.Utils.GetImage(RelativeImagePath(f.Reference.GetMaterials(3).Image))
	End Sub

	Private Sub _xPGrid_ChangedData(sender As XControl, cmd As Command, propertyItem As PropData, boundObject As Object)
		' The property name is compared without case, and only the first change is checked; a Code
		' edit updates the selected tree node's label from its new value.
		If cmd.Changes(0).PropertyName.ToLowerInvariant = "code" Then MyTree.SelectedNode.Text = cmd.Changes(0).NewValue.ToString

		RaiseEvent DataChanged(cmd, Me)
	End Sub


#End Region


End Class
End Namespace
