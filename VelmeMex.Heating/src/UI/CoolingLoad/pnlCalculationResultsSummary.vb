' A cooling-load results panel that shows each flat's and room's latent and sensible loads, coil
' load and the month and hour of their peaks in a grid-style tree, with a building total at the
' end. The constructor builds the columns first and then fills the rows; the shared project
' supplies all of the data. The "UpdateResults" action rebuilds the rows from the project's
' current values.
Imports System.Collections.Generic
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree

Namespace UI.CoolingLoad
	Public Partial Class pnlCalculationResultsSummary
		Implements IReceivesActions, IHasHelp

		''' <summary>
		''' Source of the flats, rooms and building shown; it is set once in the constructor and
		''' read on every reload.
		''' </summary>
		Private project As HeatingProject

		Public ReadOnly Property HelpTopic As String = "project/climatisation/cooling-loads-results/zone-summary" Implements IHasHelp.HelpTopic


		Public Sub New(project As HeatingProject)
			Me.InitializeComponent()
			Me.project = project
			' Columns must exist before LoadResults, because every cell is addressed by its column
			' key.
			Call InitializeTree()
			Call LoadResults()
		End Sub

		Private Sub LoadResults()
			' Clearing first lets repeated calls from Action rebuild the tree without duplicating
			' nodes.
			resultsTree.Nodes.Clear()

			For Each flat In project.Flats
				Dim flatNode As Infragistics.Win.UltraWinTree.UltraTreeNode = AddNode(flat)
				' Rooms are matched to the flat by reference, so a room whose flat is not in
				' project.Flats appears under no node.
				Dim rooms = project.Rooms().Where(Function(r) r.ArchRoom.Flat Is flat).ToList()
				For Each room In rooms
					AddNode(flatNode, room)
				Next
			Next

			' The building total is added after all flats, so it is always the last root node.
			AddBuildingNode()

			resultsTree.ExpandAll(ExpandAllType.Always)
			' Auto-sizing runs after filling and expanding so that widths fit every row, including
			' the room rows.
			For Each col As UltraTreeNodeColumn In resultsTree.ColumnSettings.RootColumnSet.Columns
				col.PerformAutoResize(ColumnAutoSizeMode.AllNodesWithDescendants)
			Next

		End Sub

		Private Sub InitializeTree()
			resultsTree.ViewStyle = ViewStyle.Grid

			Dim columns = GetColumns()

			columns.ToList().ForEach(Sub(c)
										 resultsTree.ColumnSettings.RootColumnSet.Columns.Add(c)
									 End Sub)
		End Sub

		Private Function GetColumns() As IEnumerable(Of Infragistics.Win.UltraWinTree.UltraTreeNodeColumn)

			' Here "Όνομα" binds to englishName, so with greekName empty the header reads "Όνομα"
			' in both languages.
			Dim nameColumn As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = GetColumn("Name", "Όνομα")
			Dim RLHColumn As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = GetColumn("RLH", "RLH [W]", "RLH [W]")
			Dim RSHColumn As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = GetColumn("RSH", "RSH [W]", "RSH [W]")

			Dim maxLoadSpaceMonthColumn As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = GetColumn("MaxSpaceLoadMonth", "Month of peak of space load", "Μήνας κορυφής φορτίου χώρου")

			Dim maxLoadSpaceHourColumn As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = GetColumn("MaxSpaceLoadHour", "Hour of peak of space load", "Ώρα κορυφής φορτίου χώρου")

			Dim coilColumn As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = GetColumn("Coil", "Coil [W]", "Coil [W]")

			Dim maxCoilMonthColumn As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = GetColumn("MaxCoilMonth", "Month of peak of coil", "Μήνας κορυφής ψ. στοιχείου")

			Dim maxCoilHourColumn As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = GetColumn("MaxCoilHour", "Hour of peak of coil", "Ώρα κορυφής ψ. στοιχείου")

			Return {nameColumn, RLHColumn, RSHColumn, maxLoadSpaceMonthColumn, maxLoadSpaceHourColumn, coilColumn, maxCoilMonthColumn, maxCoilHourColumn}
		End Function

		Private Function GetColumn(key As String, Optional englishName As String = "", Optional greekName As String = "") As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn
			Dim column = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
			' Fallbacks run in sequence: with no English text the key is used, and with no Greek
			' text the English text is used. For example, GetColumn("X") gets "X" for both.
			If String.IsNullOrEmpty(englishName) Then
				englishName = key
			End If
			If String.IsNullOrEmpty(greekName) Then
				greekName = englishName
			End If
			column.Key = key
			column.Text = SimpleLocalization.L(englishName, greekName)
			SetColumnDataType(column)
			Return column
		End Function

		Private Sub SetColumnDataType(c As UltraTreeNodeColumn)
			' Month and hour keys become Integer. Every "Max" key here also contains Month or
			' Hour, so no current key reaches the Double branch, and RLH, RSH and Coil keep their
			' default type.
			If c.Key = "Name" Then
				c.DataType = GetType(String)
			ElseIf c.Key.Contains("Month") OrElse c.Key.Contains("Hour") Then
				c.DataType = GetType(Integer)
			ElseIf c.Key.Contains("Max") Then
				c.DataType = GetType(Double)
				c.Format = "N2"
			End If
		End Sub


		Private Function AddNode(flat As Elements.Flat) As Infragistics.Win.UltraWinTree.UltraTreeNode
			Dim root = resultsTree.Nodes.Add(flat.guid.ToString(), flat.Name)
			root.Cells("Name").Value = flat.Name
			' Loads are stored as pre-formatted strings with two decimals, not as numbers.
			root.Cells("RLH").Value = flat.RLH.ToString("N2")
			root.Cells("RSH").Value = flat.RSH.ToString("N2")
			root.Cells("MaxSpaceLoadMonth").Value = flat.MonthSpace
			root.Cells("MaxSpaceLoadHour").Value = flat.HourSpace
			root.Cells("Coil").Value = flat.Coil.ToString("N2")
			root.Cells("MaxCoilMonth").Value = flat.MonthCoil
			root.Cells("MaxCoilHour").Value = flat.HourCoil
			Return root
		End Function

		Private Function AddNode(flatNode As UltraTreeNode, room As Room) As UltraTreeNode
			' The room's guid is the node key and its name is the node text.
			Dim node As UltraTreeNode = flatNode.Nodes.Add(room.guid.ToString(), room.Name)
			node.Cells("Name").Value = room.Name
			node.Cells("RLH").Value = room.RLH.ToString("N2")
			node.Cells("RSH").Value = room.RSH.ToString("N2")
			node.Cells("MaxSpaceLoadMonth").Value = room.MonthSpace
			node.Cells("MaxSpaceLoadHour").Value = room.HourSpace
			node.Cells("Coil").Value = room.Coil.ToString("N2")
			node.Cells("MaxCoilMonth").Value = room.MonthCoil
			node.Cells("MaxCoilHour").Value = room.HourCoil
			Return node
		End Function


		Private Function AddBuildingNode() As UltraTreeNode
			Dim flats = project.Flats()
			' Month and hour cells stay empty here, and the load totals come only from the flats.
			Dim node = resultsTree.Nodes.Add(project.Building.guid.ToString, project.Name)
			' The row label is a fixed Greek string, while the node text is the project name.
			node.Cells("Name").Value = "Κτίριο συνολικά"
			node.Cells("RLH").Value = flats.Sum(Function(f) f.RLH).ToString("N2")
			node.Cells("RSH").Value = flats.Sum(Function(f) f.RSH).ToString("N2")
			node.Cells("Coil").Value = flats.Sum(Function(f) f.Coil).ToString("N2")
			Return node
		End Function


		''' <summary>
		''' Keystrokes are not handled by this panel.
		''' </summary>
		Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

		End Sub

		Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
			If cmd = "UpdateResults" Then
				' Any other command is ignored, and the function returns False for it
				' because no value is assigned.
				Call LoadResults()
				Return True
			End If

		End Function


	End Class
End Namespace
