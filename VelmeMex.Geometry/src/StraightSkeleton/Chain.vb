Imports System.Collections.Generic
Imports System.Linq
Imports vdg = VectorDraw.Geometry

Namespace StraightSkeleton
''' <summary>
''' represents a collection of corners joined by non-intersecting atomic
''' edges. This is used in preprocessing and postprocessing of the
''' skeleton calculation. The corners are oriented so that the interior
''' is closest to the left.
''' </summary>
Public Class Chain

    ''' <summary>
    ''' all the corners in this chain in order
    ''' </summary>
    Public chain As List(Of Corner)

    ''' <summary>
    ''' whether the chain is a loop or a line segment
    ''' </summary>
    Public lLoop As Boolean

    Public Sub New(chain As List(Of Corner))
        Me.chain = chain
        ' A chain is a loop when its last corner links back to the first. An empty list fails here
        ' because index Count - 1 is -1.
        Me.lLoop = (chain(chain.Count - 1).nextC Is chain(0))
    End Sub
    Public Sub New(chain As List(Of Corner), lLoop As Boolean)
        Me.chain = chain
        Me.lLoop = lLoop
    End Sub

    ''' <summary>
    ''' Splits a chain at the given index, with the index of the first
    ''' Corner in the new chain. The chain always splits at index with
    ''' Corner at index becoming the first of the second chain.
    ''' </summary>
    ''' <param name="index">the index at which to split the chain</param>
    Private Function split(index As Integer) As Chain
        ' if it's a loop, simply rotate it and continue to flag the skeleton
        If lLoop Then
            ' Corners a, b, c, d split at index 2 become c, d, a, b: an open chain with the split
            ' corner first.
            Dim rotated As New List(Of Corner)
            With Me
                rotated.AddRange(chain.GetRange(index, chain.Count - index))
                rotated.AddRange(chain.GetRange(0, index))
            End With

            Me.lLoop = False
            Me.chain = rotated
            ' DELOOP tells the caller, by reference, that this chain was rotated rather than cut.
            Return DELOOP
            ' if it's a split at the beginning, just remove the initial corner
        ElseIf index = 0 Then
            ' Nothing is returned because no corners lie before index 0.
            Return Nothing
            ' otherwise, create a new chain holding the removed corners
        Else
            Dim lhs As New List(Of Corner)
            With Me
                ' With five corners and index 2, the returned chain holds the first two corners
                ' and this chain keeps the last three.
                lhs.AddRange(chain.GetRange(0, index))
                chain = chain.GetRange(index, chain.Count - index)
                Return New Chain(lhs)
            End With

        End If
    End Function


    ''' <summary>
    ''' Shared sentinel, compared only by reference and never filled.
    ''' </summary>
    Public Shared ReadOnly DELOOP As New Chain(New List(Of Corner), False)

    ''' <summary>
    ''' removes any corners from this chain which participate in zero edges
    ''' (either intrinsic edges or straight skeleton edges) by splitting this
    ''' chain if needed
    ''' </summary>
    ''' <param name="liveEdges">the current edges in the straight skeleton being built</param>
    ''' <returns>the discarded chains from this one</returns>
    Public Function removeCornersWithoutEdges(liveEdges As ICollection(Of Edge)) As List(Of Chain)
        Dim discarded As New List(Of Chain)

        While True
            Dim i As Integer = 0
            While i < chain.Count
                Dim c As Corner = chain(i)
                If Not liveEdges.Contains(c.nextL) Then
                    ' After any split the corner at index i is first in this chain, so RemoveAt(0)
                    ' drops exactly that corner.
                    Dim s As Chain = split(i)
                    chain.RemoveAt(0)
                    If s Is DELOOP Then
                        ' chain was a loop and is now an edge
                        discarded.AddRange(removeCornersWithoutEdges(liveEdges))
                        Return discarded
                    ElseIf s IsNot Nothing Then
                        discarded.Add(s)
                    End If
                    ' Set to -1 so the increment restarts the scan at index 0 of the shortened
                    ' list.
                    i = -1
                End If
                i += 1
            End While

            Exit While

        End While

        Return discarded

    End Function

    ''' <summary>
    ''' splits any chains when at one of the horizontal corners, discarding
    ''' 0 length chains
    ''' </summary>
    ''' <param name="horizontals">the set of horizontal corners</param>
    ''' <returns>the discarded chains from this one</returns>
    Public Function splitChainsIfHorizontal(horizontals As ICollection(Of Corner)) As List(Of Chain)
        Dim discarded As New List(Of Chain)

        While True
            For i As Integer = 0 To chain.Count - 1
                ' The For bound is evaluated only once, so this guard ends the loop when splits
                ' shorten the chain.
                If i > chain.Count - 1 Then Exit For
                Dim c As Corner = chain(i)
                If horizontals.Contains(c) Then
                    Dim s As Chain = split(i)
                    If s Is DELOOP Then
                        ' chain was a loop and is now an edge
                        discarded.AddRange(Me.splitChainsIfHorizontal(horizontals))
                        Return discarded
                    ElseIf s IsNot Nothing Then
                        discarded.Add(s)
                    End If
                    i = 0
                End If
            Next
            Exit While

        End While

        Return discarded
    End Function
    Public Overrides Function ToString() As String
        Dim s As String = "Loop: " & lLoop.ToString
        For Each c As Corner In chain
            s &= Environment.NewLine & c.ToString
        Next
        Return s
    End Function
End Class
End Namespace
