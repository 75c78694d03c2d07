' Maps each key to a list of values held in a LinkedDictionary, creating that list the first time
' a key is written. The put overloads, putAll, getOrAdd and addempty create lists on demand.
' getItem, the indexer and both remove overloads only read or change entries that already exist,
' and return Nothing or False for unknown keys. Lists are handed out by reference, so a caller
' that changes a returned list changes the map's contents.
Option Explicit On
Option Strict On
Imports System
Imports System.Collections.Generic
Imports System.Linq

Namespace StraightSkeleton

	''' <summary>
	''' Java Style Map with key versus list of elements
	''' </summary>

	Public Class MultiMap(Of A, B)

		Public map As LinkedDictionary(Of A, List(Of B)) = (New LinkedDictionary(Of A, List(Of B)))
		''' <summary>
		''' Registers a key with an empty list and leaves an existing list untouched.
		''' </summary>
		Public Sub addempty(ByVal a As A)
			If (Not map.ContainsKey(a)) Then
				map.Add(a, New List(Of B)())
			End If
		End Sub

		Public Function size() As Integer
			Return Me.map.Count
		End Function

		Public Function isEmpty() As Boolean
			Return Me.map.Count = 0
		End Function

		Public Function containsKey(ByVal key As A) As Boolean
			Return Me.map.ContainsKey(key)
		End Function

		Default Public ReadOnly Property Item(ByVal key As A) As List(Of B)
			Get
				Return getItem(key)
			End Get
		End Property

		''' <summary>
		''' Unlike getOrAdd, a missing key yields Nothing rather than an empty list, and nothing is
		''' stored.
		''' </summary>
		Public Function getItem(ByVal key As A) As List(Of B)
			If (Me.map.ContainsKey(key)) Then
				Return Me.map(key)
			End If
			Return Nothing
		End Function
		Public Function getOrAdd(ByVal key As A) As List(Of B)
			If (map.ContainsKey(key)) Then
				Return Me.map(key)
			End If

			Dim list As New List(Of B)()
			Me.map.Add(key, list)
			Return list
		End Function

		''' <summary>
		''' Removes only the first equal element from the key's list. The key stays mapped even when
		''' its list becomes empty.
		''' </summary>
		Public Function remove(ByVal key As A, ByVal value As B) As Boolean
			If (Not map.ContainsKey(key)) Then
				Return False
			End If
			Return Me.map(key).Remove(value)
		End Function
		''' <summary>
		''' add key versus a single value
		''' </summary>
		''' <param name="key"></param>
		''' <param name="value"></param>

		Public Sub put(ByVal key As A, ByVal value As B)
			Dim list As List(Of B) = Nothing
			If (Me.map.ContainsKey(key)) Then
				list = Me.map(key)
			Else
				list = New List(Of B)()
				Me.map.Add(key, list)
			End If
			list.Add(value)
		End Sub

		Public Sub put(ByVal key As A, ByVal value As B, ByVal dupeCheck As Boolean)
			Dim list As List(Of B) = Nothing
			If (Me.map.ContainsKey(key)) Then
				list = Me.map(key)
			Else
				list = New List(Of B)()
				Me.map.Add(key, list)
			End If

			' With dupeCheck, a value already in the list by default equality is skipped. For
			' example, put(k, 3, True) twice leaves {3}, while dupeCheck False leaves {3, 3}.
			If (Not dupeCheck OrElse Not list.Contains(value)) Then
				list.Add(value)
			End If
		End Sub

		Public Function remove(ByVal key As A) As List(Of B)
			If (Me.map.ContainsKey(key)) Then
				Dim bs As List(Of B) = Me.map(key)
				Me.map.Remove(key)
				Return bs
			End If
			Return Nothing
		End Function

		Public Sub clear()
			Me.map.Clear()
		End Sub

		Public Function keySet() As ICollection(Of A)
			Return Me.map.Keys
		End Function

		Public Function values() As ICollection(Of List(Of B))
			Return Me.map.Values
		End Function
		''' <summary>
		''' add key versus MULTIPLE values
		''' </summary>
		''' <param name="a"></param>
		''' <param name="bs"></param>

		Public Sub putAll(ByVal a As A, ByVal bs As IEnumerable(Of B), ByVal dupeCheck As Boolean)
			' Walks bs by hand and disposes the enumerator in Finally, as For Each would. An empty
			' bs never calls put, so the key is not created.
			Dim enumerator As IEnumerator(Of B) = Nothing
			Try
				enumerator = bs.GetEnumerator()
				While enumerator.MoveNext()
					Me.put(a, enumerator.Current, dupeCheck)
				End While
			Finally
				if enumerator IsNot nothing then
					enumerator.Dispose()
				end if
			End Try


		End Sub

		''' <summary>
		''' Unknown keys are ignored, because remove(key) just returns Nothing for them.
		''' </summary>
		Public Sub removeAll(ByVal ParamArray a As A())
			For Each d As A In a
				Me.remove(d)

			Next d
		End Sub

	End Class

End Namespace
