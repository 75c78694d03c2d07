' Keeps an ordered history of Command objects, where each command's Executed flag decides whether
' it can be undone or redone. Adding a new command first drops every command that is not executed.
' It then either folds the new command's changes into the last command or appends it. Undo takes
' the newest executed command and redo takes the oldest unexecuted one. Each is wrapped in
' Before/After events, followed by the command's callback and tooltips on the affected controls,
' and ends with StateChanged.
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports VelmeMex.Reflection
Imports VelmeMex.StringFunctions
Imports VelmeMex.TSystem

Public Class UndoController
#Region " Events "
    Public Event StateChanged(CanUndo As Boolean, CanRedo As Boolean)
    Public Event BeforeExecute(c As Command)
    Public Event BeforeUndo(c As Command)
    Public Event BeforeRedo(c As Command)
    Public Event AfterExecute(c As Command)
    Public Event AfterUndo(c As Command)
    Public Event AfterRedo(c As Command)
#End Region

#Region " Properties "
    ''' <summary>
    ''' Kept in insertion order; the Executed flag, not the position, splits the undo part from the
    ''' redo part.
    ''' </summary>
    Private _Commands As New List(Of Command)
	Private lChangeByCode As Boolean = False
	''' <summary>
	''' Holds the tooltips from the last undo or redo, so the next ShowToolTip can dispose them
	''' before showing new ones.
	''' </summary>
	Private _ToolTips As New List(Of ToolTip)

	Private _Localized_UndoFieldName As String
	Private _Localized_Restore As String

#End Region ' Properties

	Public Sub New(Localized_UndoFieldName As String, Localized_Restore As String)
		_Localized_UndoFieldName = Localized_UndoFieldName
		_Localized_Restore = Localized_Restore
	End Sub 'New

#Region " Execute Events "
	''' <summary>
	''' The command is run with Execute(False) even when AddCommand merged its changes into the
	''' previous command, so one later undo reverts both.
	''' </summary>
	Public Sub AddExecute(ByVal cmd As Command)
		RemoveUnexecuted()
		AddCommand(cmd)
		RaiseEvent BeforeExecute(cmd)
		cmd.Execute(False)
		RaiseEvent AfterExecute(cmd)
		RaiseEvent StateChanged(CanUndo(), CanRedo())
	End Sub

	Private Sub AddCommand(cmd As Command)
		' When the command merges, its changes go into the last command and cmd itself is never
		' stored in the list.
		If SimilarWithLast(cmd) OrElse SameGroupAsLast(cmd) Then
			Dim lLast As Command = _Commands(_Commands.Count - 1)
			lLast.Changes.AddRange(cmd.Changes)
		Else
			_Commands.Add(cmd)
		End If
	End Sub

#Region " User Events "
	''' <summary>
	''' Records a change that has already happened, so it is marked executed without running it.
	''' </summary>
	Public Sub Add(ByVal cmd As Command)
		RemoveUnexecuted()
		AddCommand(cmd)
		cmd.Executed = True
		RaiseEvent StateChanged(CanUndo(), CanRedo())
	End Sub
#End Region ' User Events
#End Region ' Execute Events

#Region " Undo/Redo "
	''' <summary>
	''' Merges a single property edit into the previous one on the same named control and property.
	''' For example, edits at 10:00:01 and 10:00:03 are 2 seconds apart and merge, while a gap of 3
	''' seconds keeps them as two undo steps.
	''' </summary>
	Private Function SimilarWithLast(ByVal cmd As Command) As Boolean
		If _Commands.Count = 0 Then Return False
		If cmd.Changes.Count = 0 Then Return False
		If cmd.Changes(0).ChangeType <> UndoableChange.ChangeTypes.ChangePropertyValue Then Return False
		If cmd.Changes.Count > 1 Then Return False
		Dim lLast As Command = _Commands(_Commands.Count - 1)
		If lLast.Changes.Count = 0 Then Return False
		If lLast.Changes(0).ChangeType <> UndoableChange.ChangeTypes.ChangePropertyValue Then Return False
		If lLast.Changes(0).XControl Is Nothing Then Return False
		If lLast.Changes(0).XControl.Control Is Nothing Then Return False
		If cmd.Changes(0).XControl Is Nothing Then Return False
		If cmd.Changes(0).XControl.Control Is Nothing Then Return False
		If lLast.Changes(0).XControl.Control.Name <> cmd.Changes(0).XControl.Control.Name Then Return False
		If lLast.Changes(0).PropertyName <> cmd.Changes(0).PropertyName Then Return False
		If DateDiff(DateInterval.Second, lLast.TimeStamp, cmd.TimeStamp) > 2 Then Return False
		' The DataObjects must be equal as well, so edits on the same control name but on
		' different objects stay separate.
		If Not cmd.Changes(0).DataObject.Equals(lLast.Changes(0).DataObject) Then Return False

		Return True
	End Function 'SimilarWithLast

	''' <summary>
	''' A command whose changes all belong to the change group of every change of the last command, made
	''' within the same two seconds, is one step with it: an action that raises its changes in several
	''' commands (the copies of an array) is undone and redone at once.
	''' </summary>
	Private Function SameGroupAsLast(ByVal cmd As Command) As Boolean
		If _Commands.Count = 0 OrElse cmd.Changes.Count = 0 Then Return False
		Dim group As String = cmd.Changes(0).ChangeGroup
		' An empty or missing group means the command is ungrouped and never merges this way.
		If String.IsNullOrEmpty(group) Then Return False
		Dim lLast As Command = _Commands(_Commands.Count - 1)
		If lLast.Changes.Count = 0 Then Return False
		' Every change in both commands must carry the same group as cmd's first change, so one
		' foreign change blocks the merge.
		If Not cmd.Changes.All(Function(c) c.ChangeGroup = group) Then Return False
		If Not lLast.Changes.All(Function(c) c.ChangeGroup = group) Then Return False
		If DateDiff(DateInterval.Second, lLast.TimeStamp, cmd.TimeStamp) > 2 Then Return False
		Return True
	End Function 'SameGroupAsLast

	''' <summary>
	''' Discards the redo branch by building a new list, so a list obtained earlier from Commands no
	''' longer reflects the history.
	''' </summary>
	Private Sub RemoveUnexecuted()
		Dim lNew As New List(Of Command)
		For Each c As Command In _Commands
			If c.Executed Then lNew.Add(c)
		Next
		_Commands = lNew
	End Sub 'RemoveUnexecuted

	''' <summary>
	''' Returns Nothing when nothing is executed. The callback runs only after lChangeByCode is
	''' reset and both undo events have fired.
	''' </summary>
	Function UndoLast() As Command
		If Not CanUndo() Then Return Nothing
		Dim lCmd As Command = GetCommandToUndo()
		If lCmd Is Nothing Then Return Nothing
		lChangeByCode = True
		RaiseEvent BeforeUndo(lCmd)
		lCmd.Unexecute()
		RaiseEvent AfterUndo(lCmd)
		lChangeByCode = False
		If lCmd.AfterUndoOrRedo IsNot Nothing Then lCmd.AfterUndoOrRedo.Invoke(lCmd.AfterUndoActionParameter)
		ShowToolTip(lCmd, True)
		RaiseEvent StateChanged(CanUndo(), CanRedo())
		Return lCmd
	End Function 'UndoLast

	Public Sub UndoAll()
		While CanUndo()
			UndoLast()
		End While
	End Sub 'UndoAll

	''' <summary>
	''' Redoes the oldest unexecuted command. For example, after undoing C and then B from A,B,C,
	''' the first unexecuted command is B, the last one undone.
	''' </summary>
	Function RedoLast() As Command
		If Not CanRedo() Then Return Nothing
		Dim lCmd As Command = GetCommandToRedo()
		If lCmd Is Nothing Then Return Nothing
		lChangeByCode = True
		RaiseEvent BeforeRedo(lCmd)
		lCmd.Execute(True)
		RaiseEvent AfterRedo(lCmd)
		lChangeByCode = False
		If lCmd.AfterUndoOrRedo IsNot Nothing Then lCmd.AfterUndoOrRedo.Invoke(lCmd.AfterUndoActionParameter)
		ShowToolTip(lCmd, False)
		RaiseEvent StateChanged(CanUndo(), CanRedo())
		Return lCmd
	End Function 'RedoLast

	Sub RedoAll()
		While CanRedo()
			RedoLast()
		End While
	End Sub
#End Region ' Undo/Redo

	''' <summary>
	''' Produces one line per command with its description and Executed value (True or False),
	''' separated by Environment.NewLine.
	''' </summary>
	Public ReadOnly Property List() As String
		Get
			Dim lStringList As New List(Of String)
			For Each lCmd As Command In _Commands
				lStringList.Add(lCmd.Description & "   " & lCmd.Executed)
			Next
			Return Concat(lStringList, Environment.NewLine)
		End Get
	End Property

	''' <summary>
	''' Returns the live list, which the controller's own methods also change.
	''' </summary>
	Public ReadOnly Property Commands() As List(Of Command)
		Get
			Return _Commands
		End Get
	End Property

	''' <summary>
	''' Each change with a control gets its own info tooltip, titled with the control name and shown
	''' for 2000 ms.
	''' </summary>
	Private Sub ShowToolTip(act As Command, FromUndo As Boolean)
		For Each t As ToolTip In _ToolTips
			t.Dispose()
		Next
		_ToolTips.Clear()
		For Each c As UndoableChange In act.Changes
			If c.XControl Is Nothing Then Continue For
			If c.XControl.Control Is Nothing Then Continue For
			Dim lToolTip As New ToolTip
			_ToolTips.Add(lToolTip)
			lToolTip.Active = True
			lToolTip.ToolTipIcon = ToolTipIcon.Info
			lToolTip.ToolTipTitle = c.XControl.Control.Name
			lToolTip.Show(_Localized_Restore.ToLowerInvariant, c.XControl.Control, 2000)
		Next
	End Sub ' ShowToolTip

	Public Function CanUndo() As Boolean
		Return _Commands.Any(Function(c) c.Executed)
	End Function ' CanUndo

	Public Function CanRedo() As Boolean
		Return _Commands.Any(Function(c) Not c.Executed)
	End Function ' CanRedo

	''' <summary>
	''' Picks the newest executed command, matching what CanUndo reports.
	''' </summary>
	Public Function GetCommandToUndo() As Command
		Return _Commands.LastOrDefault(Function(c) c.Executed)
	End Function ' GetCommandToUndo

	Public Function GetCommandToRedo() As Command
		Return _Commands.FirstOrDefault(Function(c) Not c.Executed)
	End Function ' GetCommandToRedo
End Class ' UndoController
