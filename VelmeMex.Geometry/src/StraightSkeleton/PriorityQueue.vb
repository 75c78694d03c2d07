' Keeps items in a List that is fully re-sorted after each Add and each GetNext, so index 0 holds
' the least item under comp, or under T's default comparer when comp is Nothing. Peek reads that
' head and GetNext removes it. Enumerating the queue also goes through GetNext, so a For Each loop
' hands out items in order and drains the queue as it goes.
Option Explicit On
Option Strict On

Namespace StraightSkeleton

	Public Class PriorityQueue(Of T)
		Implements ICollection(Of T)
		Private queue As List(Of T)

		Private comp As IComparer(Of T)

		''' <summary>
		''' Lists the items in queue order, each one preceded by a newline.
		''' </summary>
		Public Overrides Function ToString() As String
			Dim str As String = ""
			For Each item As T In queue
				str = str & Environment.NewLine & item.ToString()
			Next
			Return str
		End Function

		Public Sub New(ByVal initialSize As Integer, Optional ByVal comp As IComparer(Of T) = Nothing)
			Me.comp = comp
			queue = New List(Of T)()
		End Sub

		Private Sub reSort()
			If (comp IsNot Nothing)
				queue.Sort(comp)
			Else
				' Without comp, List.Sort uses Comparer(Of T).Default, which throws
				' InvalidOperationException when T is not comparable.
				queue.Sort()
			End If
		End Sub

		Public Function Peek() As T
			If (queue.Count > 0)
				return queue(0)
			End If

			' An empty queue yields the default of T, such as 0 for Integer, so an empty result
			' cannot be told apart from a stored default value.
			Return Nothing
		End Function

		Public Function GetNext() As T
			Dim temp As T = Nothing
			If Me.queue.Count > 0 Then
				temp = queue(0)
				Me.queue.RemoveAt(0)
				reSort()
			End If
			Return temp
		End Function

		Public Sub Add(ByVal item As T) Implements ICollection(Of T).Add
			queue.Add(item)
			reSort()
		End Sub

		Public Sub Clear() Implements ICollection(Of T).Clear
			queue.Clear()
		End Sub

		Public Function Contains(ByVal item As T) As Boolean Implements ICollection(Of T).Contains
			Return queue.Contains(item)
		End Function

		Public Sub CopyTo(array() As T, arrayIndex as Integer) Implements ICollection(Of T).CopyTo
			queue.CopyTo(array,arrayIndex)
		End Sub

		Public ReadOnly Property Count As Integer Implements ICollection(Of T).Count
			Get
				Return queue.Count
			End Get
		End Property

		Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of T).IsReadOnly
			Get
				Return false
			End Get
		End Property

		''' <summary>
		''' Removing an element from a sorted list keeps the rest in order, so no re-sort is needed
		''' here.
		''' </summary>
		Private Function ICollectionRemove(ByVal item As T) As Boolean Implements ICollection(Of T).Remove
			return Me.queue.Remove(item)
		End Function

		#Region "IEnumerable"
		Public Function GetEnumerator() As Collections.Generic.IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
			return new PriorityQueueEnum(Me)
		End Function

		Public Function GetEnumerator1() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator
			Return Me.GetEnumerator()
		End Function

		Private Class PriorityQueueEnum
			Implements IEnumerator(Of T)
			Private q As PriorityQueue(Of T)
			Public Sub New(ByVal q As PriorityQueue(Of T))
				Me.q = q
			End Sub

			Public ReadOnly Property Current As T Implements IEnumerator(Of T).Current
				Get
					Return _current
				End Get
			End Property

			Private ReadOnly Property current_Reference As Object Implements IEnumerator.Current
				Get
					Return Current
				End Get
			End Property

			Dim _current As T
			Dim disposedValue As Boolean
			''' <summary>
			''' Each MoveNext removes the head through GetNext. After a full loop Count is 0, and a
			''' loop that stops early leaves the remaining items queued.
			''' </summary>
			Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
				If Me.q.Count > 0 Then
					_current = Me.q.GetNext()
					Return True
				Else
					return false
				End If
			End Function

			Public Sub Reset() Implements IEnumerator.Reset

			End Sub

			Protected Overridable Sub Dispose(ByVal disposing As Boolean)
				If Not Me.disposedValue Then
					If disposing Then
					End If

				End If
				Me.disposedValue = True
			End Sub

			Public Sub Dispose() Implements IDisposable.Dispose
				Dispose(True)
				GC.SuppressFinalize(Me)
			End Sub
		End Class
		#End Region

	End Class

End Namespace
