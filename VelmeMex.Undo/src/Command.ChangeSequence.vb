Imports System.Windows.Forms

''' <summary>
''' Command pattern implemented as a sequence of changes.
''' </summary>
Partial Public Class Command


    'Every change, addition, removal, edit...are stored as a sequence of changes stored here
    Public Changes As New List(Of UndoableChange)
    ''' <summary>
    ''' Set only by Execute and Unexecute, after their changes have run.
    ''' </summary>
    Private _Executed As Boolean = False

    Public Description As String   'Must be a resource ID!!! For localization!
    ''' <summary>
    ''' Is executed after performing do, undo or redo.
    ''' </summary>
    Public AfterDo As Action
    Public AfterUndoOrRedo As Action(Of Object)
    Public AfterUndoActionParameter As Object
    Public ActiveTab As String
    Public ActiveNode As TreeNode

    Public Sub New()
        _timestamp = Date.Now
    End Sub

    Public Sub New(description As String)

        Me.Description = description
        _timestamp = Date.Now
    End Sub


    ''' <summary>
    ''' Creates command with actions after doing or undoing and changes.
    ''' </summary>
    Public Sub New(description As String,
                   afterDoUndoRedoAction As Action,
                   ParamArray changes As UndoableChange())

        Me.Description = description
        Me.AfterDo = afterDoUndoRedoAction
        ' The same action is wrapped to ignore the parameter, so do, undo and redo all run it.
        Me.AfterUndoOrRedo = Sub(o) afterDoUndoRedoAction()
        Me.Changes.AddRange(changes)
        _timestamp = Date.Now
    End Sub

    Public Sub New(Changes As List(Of UndoableChange),
                   Optional sDescription As String = "",
                   Optional aAfterUndoAction As Action(Of Object) = Nothing,
                   Optional AfterUndoAction_Parameter As Object = Nothing)

        ' The caller's list is kept, not copied, so later edits to that list change this command.
        Me.Changes = Changes
        Description = sDescription
        AfterUndoOrRedo = aAfterUndoAction
        AfterUndoActionParameter = AfterUndoAction_Parameter
        _timestamp = Date.Now
    End Sub

    Public Sub New(change As UndoableChange,
                   Optional sDescription As String = "",
                   Optional aAfterUndoAction As Action(Of Object) = Nothing,
                   Optional AfterUndoAction_Parameter As Object = Nothing)

        Me.Changes.Add(change)
        Description = sDescription
        AfterUndoOrRedo = aAfterUndoAction
        AfterUndoActionParameter = AfterUndoAction_Parameter
        _timestamp = Date.Now
    End Sub

    Private _timestamp As DateTime

    ''' <summary>
    ''' Return timestamp (create time), read only.
    ''' </summary>
    Public ReadOnly Property TimeStamp As Date
        Get
            Return _timestamp
        End Get
    End Property

    ''' <summary>
    ''' Does the changes and sets them to _executed = true.
    ''' Redo is set true after undo is done and we're redoing only that!
    ''' Do not use any changes up in between after the undo was done and redo perform. Avoid selections ...
    ''' </summary>
    ''' <param name="Redo">Performs the changes as redo, then runs the after undo / redo action and restores the selected node.</param>
    Public Overridable Sub Execute(Optional Redo As Boolean = False)

        ' Validate throws before any change runs, so a rejected command leaves the data untouched.
        Validate()

        ' Changes run in list order, and Unexecute undoes them in reverse.
        For Each c In Changes
            If Redo Then
                c.Redo()
            Else
                c.Do_()
            End If
        Next
        ' AfterDo runs on both a first do and a redo.
        If AfterDo IsNot Nothing Then
            AfterDo()
        End If
        ' On a first do, neither AfterUndoOrRedo nor the node selection is touched. Only a redo
        ' restores them.
        If Redo Then
            If AfterUndoOrRedo IsNot Nothing Then
                AfterUndoOrRedo(AfterUndoActionParameter)
            End If
            If ActiveNode IsNot Nothing Then
                ' A node that was removed from its tree has no TreeView, so selection is skipped
                ' for it.
                If ActiveNode.TreeView IsNot Nothing Then
                    ActiveNode.TreeView.SelectedNode = ActiveNode
                End If
            End If
        End If
        ' This is reached only if every change succeeded. If a change throws, Executed keeps its
        ' old value.
        Executed = True
    End Sub

    ''' <summary>
    ''' Performs the erase of changes but not removing redo history.
    ''' </summary>
    Public Overridable Sub Unexecute()


        ' Reverse order lets a later change that depends on an earlier one, such as a property set
        ' on a newly added object, be undone first.
        For i = Changes.Count - 1 To 0 Step -1
            Changes(i).Undo()
        Next
        ' Executed is cleared before the callbacks run, so they see the undone state.
        Executed = False

        'see here on Execute (can be up there)
        If AfterUndoOrRedo IsNot Nothing Then
            AfterUndoOrRedo(AfterUndoActionParameter)
        End If
        If ActiveNode IsNot Nothing Then
            If ActiveNode.TreeView IsNot Nothing Then
                ActiveNode.TreeView.SelectedNode = ActiveNode
            End If
        End If
    End Sub


    ''' <summary>
    ''' True, if it is already done or removed by ctrl+z and not done again (use back history).
    ''' </summary>
    Public Property Executed() As Boolean
        Get
            Return _Executed
        End Get
        Set(value As Boolean)
            _Executed = value
        End Set
    End Property

    ''' <summary>
    ''' Each change gives one line, and the lines are joined with newlines. A change type not listed
    ''' below gives an empty line.
    ''' </summary>
    Public Overridable Function GetCommandDescription(LocalizedString_Addrow As String,
                                                      LocalizedString_Deleterow As String,
                                                      LocalizedString_ChangeField As String,
                                                      LocalizedString_InTable As String) As String


        Dim Descriptions As New List(Of String)

        For Each c In Changes


            Dim changeDescription As String = ""

            Select Case c.ChangeType
                Case UndoableChange.ChangeTypes.AddObject

                    ' The data object's type name, not the list, is merged into the table text.
                    changeDescription = LocalizedString_Addrow & " " & StringFunctions.Merge(LocalizedString_InTable, c.DataObject.GetType.Name)

                Case UndoableChange.ChangeTypes.ChangePropertyValue

                    Dim OldValue As String = ""
                    Dim NewValue As String = ""

                    ' A value of Nothing is shown as empty text.
                    If c.OldValue IsNot Nothing Then
                        OldValue = c.OldValue.ToString
                    End If
                    If c.NewValue IsNot Nothing Then
                        NewValue = c.NewValue.ToString
                    End If

                    changeDescription = StringFunctions.Merge(LocalizedString_ChangeField, c.PropertyName, OldValue, NewValue) & " " &
                                        StringFunctions.Merge(LocalizedString_InTable, c.DataObject.GetType.Name)

                Case UndoableChange.ChangeTypes.DeleteObject

                    changeDescription = LocalizedString_Deleterow & " " & StringFunctions.Merge(LocalizedString_InTable, c.DataObject.GetType.Name)
            End Select

            Descriptions.Add(changeDescription)
        Next

        Return String.Join(Environment.NewLine, Descriptions)

    End Function

    Public Overrides Function ToString() As String
        Return Description
    End Function

    Public Function Validate() As Boolean

        ' The checks run in this order, and each throws a plain Exception, so the first failed
        ' rule is the one reported.
        If GetDuplicateDeletions.Any Then
            Throw New Exception("Undo command with duplicate deletions")
        End If

        If GetDuplicateAdditions.Any Then
            Throw New Exception("Undo command with duplicate additions")
        End If

        ' A deletion is bad when its object is not in its list at the time of the check. Validate
        ' must therefore run before any change alters the lists.
        If GetBadDeletions.Any Then
            Throw New Exception("Undo command with bad deletions")
        End If

        Return True

    End Function

    Private Function GetDuplicateDeletions() As IEnumerable(Of UndoableChange)
        ' Grouping uses the object's own Equals and GetHashCode, so distinct instances that
        ' compare equal count as duplicates.
        Dim duplicates = Changes.Where(Function(c) c.ChangeType = UndoableChange.ChangeTypes.DeleteObject).
                                 GroupBy(Function(c) c.DataObject).
                                 Where(Function(c) c.Count > 1).
                                 SelectMany(Function(c) c).ToList

        Return duplicates
    End Function

    Private Function GetBadDeletions() As IEnumerable(Of UndoableChange)
        Dim baddeletions = (From c As UndoableChange In Changes
                            Where c.ChangeType = UndoableChange.ChangeTypes.DeleteObject _
                                AndAlso Not c.List.Contains(c.DataObject)
                            Select c).ToList

        Return baddeletions
    End Function

    Private Function GetDuplicateAdditions() As IEnumerable(Of UndoableChange)
        Dim duplicates = Changes.Where(Function(c) c.ChangeType = UndoableChange.ChangeTypes.AddObject).
                                 GroupBy(Function(c) c.DataObject).
                                 Where(Function(c) c.Count > 1).
                                 SelectMany(Function(c) c).ToList

        Return duplicates
    End Function

    ''' <summary>
    ''' Removes duplicate additions and duplicate deletions of the same object, leaving only the last one of each.
    ''' </summary>
    Public Sub RemoveDuplicateChanges()

        'removes duplicate changes
        'to have just one

        Dim duplicates = Changes.Where(Function(c) c.ChangeType = UndoableChange.ChangeTypes.AddObject).
                                 GroupBy(Function(c) c.DataObject).
                                 Where(Function(c) c.Count > 1).ToList

        duplicates.ForEach(Sub(g)
                               ' All but the last entry of each group are dropped. For example,
                               ' three additions of one object keep only the third.
                               Dim notneeded = g.Take(g.Count - 1).ToList()
                               notneeded.ForEach(Sub(a)
                                                     Changes.Remove(a)
                                                 End Sub)
                           End Sub)

        ' Deletions are grouped apart from additions, so an add and a delete of the same object
        ' both stay.
        duplicates = Changes.Where(Function(c) c.ChangeType = UndoableChange.ChangeTypes.DeleteObject).
                             GroupBy(Function(c) c.DataObject).
                             Where(Function(c) c.Count > 1).ToList


        duplicates.ForEach(Sub(g)

                               Dim notneeded = g.Take(g.Count - 1).ToList()

                               notneeded.ForEach(Sub(a)
                                                     Changes.Remove(a)
                                                 End Sub)
                           End Sub)
    End Sub

    ''' <summary>
    ''' Call this before Execute so that Validate does not reject the command for these deletions.
    ''' </summary>
    Public Sub RemoveBadDeletions()

        'remove changes that have no sense (delete something that does not even exist)
        'nie ne možemo izbrisati nešto što ne postoji
        Dim badchanges = (From c As UndoableChange In Changes
                            Where c.ChangeType = UndoableChange.ChangeTypes.DeleteObject _
                                AndAlso Not c.List.Contains(c.DataObject)
                          ).ToList
        badchanges.ForEach(Sub(d)
                               Changes.Remove(d)
                           End Sub)

    End Sub

    ''' <summary>
    ''' Adds each change only if there is not one with same values. Returns whether the changes were added.
    ''' </summary>
    ''' <param name="changes"></param>
    Public Function AddChangesConditionally(ParamArray changes As UndoableChange()) As AddChangeResult

        ' ToList makes the Select run exactly once. Each change is checked against Changes,
        ' including changes added earlier in this call, so a change repeated in the arguments is
        ' added only once.
        Dim results = changes.Select(Function(c)
                                         If SameChangeAlreadyExists(c) Then
                                             Return AddChangeResult.NotAddedSameExists
                                         Else
                                             Me.Changes.Add(c)
                                             Return AddChangeResult.Added
                                         End If
                                     End Function).ToList

        ' With no arguments the list is empty, Distinct.Count is 0, and the result is Mixed.
        If results.Distinct.Count = 1 Then
            Return results.First
        Else
            Return AddChangeResult.Mixed
        End If

    End Function

    Private Function SameChangeAlreadyExists(change As UndoableChange) As Boolean

        SameChangeAlreadyExists = Changes.Any(Function(c)
                                                  Return c.SameAs(change)
                                              End Function)

    End Function

    Public Enum AddChangeResult
        Added
        NotAddedSameExists
        Mixed
    End Enum

    Public Function WithAfterUndoRedoAction(action As Action) As Command


        ' This replaces any earlier AfterUndoOrRedo and ignores AfterUndoActionParameter. AfterDo
        ' is unchanged. Me is returned for chaining.
        AfterUndoOrRedo = Sub(o) action()


        Return Me


    End Function


    Public Function WithAfterDoUndoRedoAction(action As Action) As Command


        ' Both actions are replaced, so the action runs on do, undo and redo.
        AfterUndoOrRedo = Sub(o) action()
        AfterDo = action


        Return Me


    End Function


End Class
