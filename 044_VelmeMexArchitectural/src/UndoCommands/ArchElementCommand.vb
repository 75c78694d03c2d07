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
