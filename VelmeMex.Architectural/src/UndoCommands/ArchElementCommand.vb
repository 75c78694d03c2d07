Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo

Namespace UndoCommands
    ''' <summary>
    ''' An undoable command on elements of the building. From its changes it tells the editors
    ''' which elements it added, deleted and modified, so that only those are resketched.
    ''' </summary>
    Public Class ArchElementCommand
        Inherits Command

        ''' <summary>
        ''' True when the property grid must be filled anew after the command (a construction or
        ''' opening type changed).
        ''' </summary>
        Public Property UpdatePropertyGrid As Boolean

        Public Sub New(ByVal Changes As List(Of UndoableChange), Optional ByVal Description As String = "")
            MyBase.New(Changes, Description)
        End Sub

        Public Sub New(ByVal Change As UndoableChange, Optional ByVal Description As String = "")
            MyBase.New(Change, Description)
        End Sub

        Public Sub New(ByVal Changes As IEnumerable(Of UndoableChange), Optional ByVal Description As String = "")
            MyBase.New(Changes.ToList, Description)
        End Sub

        ''' <summary>
        ''' The command that adds the element to the building.
        ''' </summary>
        Public Shared Function AddElement(element As Element, building As Building) As ArchElementCommand
            Return New ArchElementCommand(UndoableChange.AddToList(element, building.Elements), element.Name)
        End Function

        ''' <summary>
        ''' Appends the changes to this command and returns it, so that one undo reverts all.
        ''' </summary>
        Public Function WithExtraChanges(extraChanges As IEnumerable(Of UndoableChange)) As ArchElementCommand
            If extraChanges IsNot Nothing Then Changes.AddRange(extraChanges)
            Return Me
        End Function

        ''' <summary>
        ''' The floor the command works on; undo and redo make it the active floor. By default the
        ''' floor of the first element the command touches.
        ''' </summary>
        Private _Floor As Floor
        Public Property Floor As Floor
            Get
                If _Floor IsNot Nothing Then Return _Floor
                Return ElementsAdded.Concat(ElementsDeleted).Concat(ElementsModified).Select(Function(e) e.Floor).FirstOrDefault(Function(f) f IsNot Nothing)
            End Get
            Set(value As Floor)
                _Floor = value
            End Set
        End Property

        ''' <summary>
        ''' The selection before the command ran, restored by undo.
        ''' </summary>
        Public ReadOnly Property SelectedBeforeExecution As New List(Of Element)

        ''' <summary>
        ''' Elements not changed by the command that must be sketched anew with it (the openings of
        ''' a changed wall).
        ''' </summary>
        Public ReadOnly Property ExtraElementsToResketch As New List(Of Element)

        ''' <summary>
        ''' False leaves the grips and the drawing as they are after the command (a cut or paste
        ''' that redraws by itself); undo and redo still redraw.
        ''' </summary>
        Public Property RedrawGrips As Boolean = True
        Public Property RedrawVD As Boolean = True

        ''' <summary>
        ''' True when the editors must not resketch after the command.
        ''' </summary>
        Public Property NoResketch As Boolean

        ''' <summary>
        ''' The elements whose sketches are added: those the command adds, or after an undo those
        ''' it had deleted.
        ''' </summary>
        Public ReadOnly Property SketchesToAdd As List(Of Element)
            Get
                Return If(Executed, ElementsAdded, ElementsDeleted)
            End Get
        End Property

        ''' <summary>
        ''' The elements whose sketches are deleted: those the command deletes, or after an undo
        ''' those it had added.
        ''' </summary>
        Public ReadOnly Property SketchesToDelete As List(Of Element)
            Get
                Return If(Executed, ElementsDeleted, ElementsAdded)
            End Get
        End Property

        ''' <summary>
        ''' The elements the command adds to a list, in the order of its changes.
        ''' </summary>
        Public Overridable ReadOnly Property ElementsAdded As List(Of Element)
            Get
                Return ElementsOfChanges(UndoableChange.ChangeTypes.AddObject)
            End Get
        End Property

        ''' <summary>
        ''' The elements the command removes from a list, in the order of its changes.
        ''' </summary>
        Public Overridable ReadOnly Property ElementsDeleted As List(Of Element)
            Get
                Return ElementsOfChanges(UndoableChange.ChangeTypes.DeleteObject)
            End Get
        End Property

        ''' <summary>
        ''' The elements whose properties the command changes (or whose parts it changes, through
        ''' ElementModified), each once; added and deleted ones are left out.
        ''' </summary>
        Public Overridable ReadOnly Property ElementsModified As List(Of Element)
            Get
                Dim result As New List(Of Element)
                Dim addedOrDeleted = ElementsAdded.Concat(ElementsDeleted).ToList
                For Each ch In Changes
                    Dim el As Element = Nothing
                    If ch.ChangeType = UndoableChange.ChangeTypes.ChangePropertyValue Then el = TryCast(ch.DataObject, Element)
                    If el Is Nothing Then el = TryCast(ch.ElementModified, Element)
                    If el IsNot Nothing AndAlso Not result.Contains(el) AndAlso Not addedOrDeleted.Contains(el) Then result.Add(el)
                Next
                Return result
            End Get
        End Property

        ''' <summary>
        ''' An element, not itself changed by the command, whose geometry must be rebuilt (with the
        ''' given UpdateGeometry arguments) after the command is done, undone or redone.
        ''' </summary>
        Public Class GeometryUpdates
            Public ReadOnly Property Element As Element
            Public ReadOnly Property Arguments As Object

            Public Sub New(element As Element, arguments As Object)
                Me.Element = element
                Me.Arguments = arguments
            End Sub
        End Class

        Public ReadOnly Property ResketchesAndGeometryUpdates As New List(Of GeometryUpdates)

        Public Overrides Sub Execute(Optional Redo As Boolean = False)
            MyBase.Execute(Redo)
            RunGeometryUpdates()
        End Sub

        Public Overrides Sub Unexecute()
            MyBase.Unexecute()
            RunGeometryUpdates()
        End Sub

        Private Sub RunGeometryUpdates()
            For Each u In ResketchesAndGeometryUpdates
                If u.Element IsNot Nothing Then u.Element.UpdateGeometry(u.Arguments)
            Next
        End Sub

        Private Function ElementsOfChanges(changeType As UndoableChange.ChangeTypes) As List(Of Element)
            Dim result As New List(Of Element)
            For Each ch In Changes
                If ch.ChangeType <> changeType Then Continue For
                Dim el = TryCast(ch.DataObject, Element)
                If el IsNot Nothing AndAlso Not result.Contains(el) Then result.Add(el)
            Next
            Return result
        End Function
    End Class
End Namespace
