' Links groups of A values to groups of B values, so every A in a group sees the same B group and
' every B in a group sees the same A group. whichA and whichB map each element to the set it
' belongs to, and setToSet pairs an A set with a B set in both directions. put merges an element
' into a group already linked to the other side. Lookups go through getSetOf, which creates and
' registers a one-element set for an element seen for the first time. ConvertB chains two
' correspondences into one from A to C.
Option Explicit On
Option Strict On
Imports System
Imports System.Collections.Generic
Imports System.Linq

Namespace StraightSkeleton


	Public Class SetCorrespondence(Of A, B)

		Dim whichA As New LinkedDictionary(Of A, LinkedHashSet(Of A))()
		Dim whichB As New LinkedDictionary(Of B, LinkedHashSet(Of B))()
		Dim setToSet As New DHash(Of LinkedHashSet(Of A), LinkedHashSet(Of B))()

		Public Sub put(ByVal a As A, ByVal b As B)
			Dim lsa As LinkedHashSet(Of A) = getSetOf(a, whichA)
			Dim lsb As LinkedHashSet(Of B) = getSetOf(b, whichB)
			Dim cola As ICollection = setToSet.getA(lsb)
			Dim colb As ICollection = setToSet.getB(lsa)
			' If b's group is already linked to a different A set, a's set is merged into that set
			' and every member is repointed to it. Example: after put(a1, b1), calling put(a2, b1)
			' finds cola = {a1} and merges it to {a1, a2}, which is then linked to {b1}.
			' Afterwards getSetB(b1) gives {a1, a2} and getSetA(a2) gives {b1}.
			If (Not cola Is Nothing AndAlso cola IsNot lsa) Then
				Dim tlsa As LinkedHashSet(Of A) = DirectCast(cola, LinkedHashSet(Of A))
				tlsa.AddRange(lsa)
				For Each x In lsa
					whichA(x) = tlsa
				Next
				lsa = tlsa
			Else
				whichA(a) = lsa
			End If

			' Same merge on the B side, using the B set already linked to a's group.
			If (Not colb Is Nothing AndAlso colb IsNot lsb) Then
				Dim tlsb As LinkedHashSet(Of B) = DirectCast(colb, LinkedHashSet(Of B))
				tlsb.AddRange(lsb)
				For Each x In lsb
					whichB(x) = tlsb
				Next
				lsb = tlsb
			Else
				whichB(b) = lsb
			End If

			' The link is made last, after both sides may have been replaced by merged sets.
			setToSet.put(lsa, lsb)

		End Sub

		''' <summary>
		''' Querying an unknown a still registers a singleton set for it in whichA. When no link
		''' exists, a fresh empty set is returned, and changes to that set are not kept.
		''' </summary>
		Public Function getSetA(ByVal a As A) As LinkedHashSet(Of B)
			Dim lsa As LinkedHashSet(Of A) = getSetOf(a, whichA)
			Dim lsb As LinkedHashSet(Of B) = setToSet.getB(lsa)
			If (lsb Is Nothing) Then
				Return New LinkedHashSet(Of B)()
			End If
			Return lsb
		End Function

		Public Function getSetB(ByVal b As B) As LinkedHashSet(Of A)
			Dim lsb As LinkedHashSet(Of B) = getSetOf(b, whichB)
			Dim lsa As LinkedHashSet(Of A) = setToSet.getA(lsb)
			If (lsa Is Nothing) Then
				Return New LinkedHashSet(Of A)()
			End If

			Return lsa
		End Function

		Public Function getSet(ByVal o As Object, ByVal sset As IDictionary) As ICollection(Of Object)
			Dim ls As ICollection(Of Object) = CType(sset(o), ICollection(Of Object))
			If (ls Is Nothing) Then
				ls = New LinkedHashSet(Of Object)
				ls.Add(o)
				sset.Add(o, ls)
			End If
			Return ls
		End Function

		Private Function getSetOf(Of T)(ByVal o As T, ByVal sset As IDictionary) As LinkedHashSet(Of T)
			Dim ls As LinkedHashSet(Of T) = CType(sset(o), LinkedHashSet(Of T))
			If (ls Is Nothing) Then
				ls = New LinkedHashSet(Of T)()
				ls.Add(o)
				sset.Add(o, ls)
			End If
			Return ls
		End Function

		Public Sub removeA(ByVal a As A)

			Dim lsa As LinkedHashSet(Of A) = getSetOf(a, whichA)
			lsa.Remove(a)
			whichA.Remove(a)
			' The link is dropped only once the group is empty; the remaining members keep their B
			' set.
			If (lsa.Count = 0) Then
				setToSet.removeA(lsa)
			End If

		End Sub

		Public Function asCache() As Cache(Of A, ICollection(Of B))
			' Wraps getSetA as the function the MCache is built from.
			Return New MCache(Of A, ICollection(Of B))(Function(i As A) DirectCast(getSetA(i), ICollection(Of B)))
		End Function

		Public Class ConvertB(Of C)

			Dim current As SetCorrespondence(Of A, B)
			Dim lookup As SetCorrespondence(Of B, C)
			Public Sub New(ByVal current As SetCorrespondence(Of A, B), ByVal lookup As SetCorrespondence(Of B, C))
				Me.current = current
				Me.lookup = lookup
			End Sub

			''' <summary>
			''' Composes the two mappings: each A reaches every C linked to any B linked to it. For
			''' example, a1→{b1, b2}, b1→{c1} and b2→{c2} give a1→{c1, c2}. The A and C groupings
			''' are copied first, so res starts with the same groups without sharing set instances.
			''' </summary>
			Public Function convert() As SetCorrespondence(Of A, C)
				Dim res As SetCorrespondence(Of A, C) = New SetCorrespondence(Of A, C)()
				res.whichA = copySets(Me.current.whichA)
				res.whichB = copySets(Me.lookup.whichB)
				For Each ha As LinkedHashSet(Of A) In Me.current.setToSet.ab.Keys
					For Each itemA As A In ha
						For Each itemB As B In Me.current.getSetA(itemA)
							For Each itemC As C In Me.lookup.getSetA(itemB)
								res.put(itemA, itemC)
							Next itemC
						Next itemB
					Next itemA
				Next ha
				Return res
			End Function

			''' <summary>
			''' Gives each group a new set and points all of its members at it. done stops a group
			''' from being copied again through another of its members.
			''' </summary>
			Private Shared Function copySets(Of T)(ByVal src As LinkedDictionary(Of T, LinkedHashSet(Of T))) As LinkedDictionary(Of T, LinkedHashSet(Of T))
				Dim res As New LinkedDictionary(Of T, LinkedHashSet(Of T))(src)
				Dim done As New HashSet(Of T)()
				For Each k As T In src.Keys
					If done.Add(k) Then
						Dim s As New LinkedHashSet(Of T)()
						s.AddRange(src(k))
						For Each m As T In s
							res(m) = s
							done.Add(m)
						Next
					End If
				Next
				Return res
			End Function

		End Class

	End Class

End Namespace
