Imports System.Collections.Generic
Namespace StraightSkeleton
''' <summary>
''' this priority queue abstracts control over event selection in the straight
''' skeleton. events include:
''' 1. edge collision events
''' 2. saddle and horizontal change events
''' 3. edge removal events
''' like any good priority queue we aim for O(log(n)) performance in
''' add/retrieval operations by using a heap
''' </summary>
Public Class CollisionQ

    ''' <summary>
    ''' tracks edge collisions which occur on the faces
    ''' </summary>
    Private faceEvents As PriorityQueue(Of EdgeCollision)

    ''' <summary>
    ''' tracks corner collision, split/removal, and all other events.
    ''' </summary>
    Private miscEvents As PriorityQueue(Of HeightEvent)

    ''' <summary>
    ''' the skeleton we are completing
    ''' </summary>
    Private skel As Skeleton

    ''' <summary>
    ''' Holds the group built by the last poll; each poll clears it first.
    ''' </summary>
    Private currentCoHeighted As HeightCollision = Nothing

    ''' <summary>
    ''' allows for buffering of corner removal and addition operations
    ''' </summary>
    Private lHoldRemoves As Boolean = False

    ''' <summary>
    ''' stores corner removals which occur during a buffer
    ''' </summary>
    Private removes As New List(Of Corner)

    ''' <summary>
    ''' create an EventQueue for the given skeleton
    ''' </summary>
    ''' <param name="skel">unfinished Skeleton</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214")>
    Public Sub New(skel As Skeleton)

        Me.skel = skel

        faceEvents = New PriorityQueue(Of EdgeCollision)(System.Math.Max(3, skel.liveCorners.Count), New EdgeCollisionComparator)
        miscEvents = New PriorityQueue(Of HeightEvent)(System.Math.Max(3, skel.liveCorners.Count), New HeightComparator)

    End Sub

    ''' <summary>
    ''' Returns the lower of the next face event and the next other event. When the heights are
    ''' equal, the other event wins.
    ''' </summary>
    Private Function nextEvent() As HeightEvent
        Dim eventValue As EdgeCollision = Nothing

        ' find the next non-duplicate edge event
        Do
            ' exit if there are no more edge events
            eventValue = faceEvents.GetNext
            If eventValue Is Nothing Then Exit Do
            ' exit if we haven't seen the event before (due to re-evaluation)
            If Not skel.seen.Contains(eventValue) AndAlso eventValue.loc.z - skel.height > -0.001 Then
                Exit Do
            End If
        Loop

        ' Peek rather than GetNext, so the other event leaves its queue only when it is chosen.
        Dim polled As HeightEvent = miscEvents.Peek

        ' if edge event is empty, return other event
        If eventValue Is Nothing Then
            Return miscEvents.GetNext
        End If

        ' if other event is empty, return edge event
        If polled Is Nothing Then
            skel.seen.Add(eventValue)
            Return eventValue
        End If

        ' take the minimum event based on height
        If polled.getHeight <= eventValue.getHeight Then

            ' The face event goes back unmarked, so it is offered again on the next call.
            faceEvents.Add(eventValue)
            Return miscEvents.GetNext

        Else

            skel.seen.Add(eventValue)
            Return eventValue

        End If
    End Function

    ''' <summary>
    ''' removes the next event, be it an edge or other event
    ''' </summary>
    ''' <returns></returns>
    Public Function poll() As HeightEvent

        currentCoHeighted = Nothing

        Dim n As HeightEvent = nextEvent()

        ' coalesce simultaneous events
        If TypeOf n Is EdgeCollision Then

            Dim nEdge As EdgeCollision = CType(n, EdgeCollision)

            Dim hits1 As New List(Of EdgeCollision) From {nEdge}
            Dim hs As Double = nEdge.getHeight
            ' Collects face events within 0.00001 of the last one taken. Because hs moves with
            ' each taken event, heights 1.0, 1.000008 and 1.000016 all join one group.
            Do
                Dim peek As EdgeCollision = faceEvents.Peek

                If peek Is Nothing Then Exit Do

                If peek.getHeight - hs < 0.00001 Then
                    faceEvents.GetNext()

                    ' A seen event is still taken off the queue but left out of the group.
                    If skel.seen.Contains(peek) Then Continue Do
                    hs = peek.getHeight()
                    skel.seen.Add(peek)
                    hits1.Add(peek)
                Else
                    Exit Do
                End If
            Loop
            currentCoHeighted = New HeightCollision(hits1)
            Return currentCoHeighted
        Else
            Return n
        End If
    End Function

    ''' <summary>
    ''' adds the given event to the queue
    ''' </summary>
    ''' <param name="he">event</param>
    Public Sub add(he As HeightEvent)

        ' Routing is by runtime type, so an EdgeCollision passed as a HeightEvent still goes
        ' through the seen filter in nextEvent.
        If TypeOf he Is EdgeCollision Then
            faceEvents.Add(CType(he, EdgeCollision))
        Else
            miscEvents.Add(he)

        End If
    End Sub

    ''' <summary>
    ''' adds the given corner into the queue and the skeleton
    ''' </summary>
    ''' <param name="toAdd">the corner to add</param>
    ''' <param name="postProcess">a HeightCollison instance representing the
    ''' the current state of the CollisionQ</param>
    Public Sub addCorner(toAdd As Corner, postProcess As HeightCollision)
        ' A corner between two edges on the same directed line adds nothing. It is removed, or
        ' buffered while removes are held.
        If toAdd.prevL.sameDirectedLine(toAdd.nextL) Then

            ' the corner doesn't do anything, don't recalculate, and
            removeCorner(toAdd)

        Else

            ' determine if this is a spike
            If toAdd.prevL Is toAdd.nextC.nextL Then


                ' create the spike output
                skel.output.addOutputSideTo(toAdd, toAdd.nextC, toAdd.prevL, toAdd.nextL)

                ' remove edges and corners
                toAdd.nextL.currentCorners.Remove(toAdd)
                toAdd.nextL.currentCorners.Remove(toAdd.nextC)
                toAdd.prevL.currentCorners.Remove(toAdd)
                toAdd.prevL.currentCorners.Remove(toAdd.nextC)
                If toAdd.nextL.currentCorners.Count = 0 Then
                    skel.liveEdges.Remove(toAdd.nextL)
                End If
                If toAdd.prevL.currentCorners.Count = 0 Then
                    skel.liveEdges.Remove(toAdd.prevL)
                End If
                skel.liveCorners.Remove(toAdd)
                skel.liveCorners.Remove(toAdd.nextC)

            Else

                ' check to see if it's a horizontal, and
                If toAdd.prevL.isCollisionNearHoriz(toAdd.nextL) Then

                    ' if the corner is its own horizontal, add it to the list of new horizontals
                    If toAdd.nextL.direction.angle(toAdd.prevL.direction) < 0.01 Then
                        postProcess.addNewHoriz(toAdd)
                    End If

                    ' otherwise, look for collisions
                Else

                    ' Look for a collision between the corner and each edge
                    For Each e As Edge In skel.liveEdges
                        cornerEdgeCollision(toAdd, e)
                    Next

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks for a cornerEdgeCollision and adds it
    ''' to the appropriate event queue
    ''' </summary>
    ''' <param name="corner">The Corner node</param>
    ''' <param name="edge">The Edge to collide with</param>
    Private Sub cornerEdgeCollision(corner As Corner, edge As Edge)

        ' can't collide with things uphill or already seen
        If edge.uphill.angle(corner.prevL.uphill) < 0.0001 AndAlso
            edge.direction.angle(corner.prevL.direction) < 0.0001 OrElse
            edge.uphill.angle(corner.nextL.uphill) < 0.0001 AndAlso
            edge.direction.angle(corner.nextL.direction) < 0.0001 Then
            Return
        End If

        Dim loc As Tuple3D = Nothing
        Try

            ' Throw an exception if a vertical line segment is encountered.
            If Not (Not corner.prevL.linearForm.hasNaN AndAlso Not corner.nextL.linearForm.hasNaN) OrElse edge.linearForm.hasNaN Then
                Throw New Exception
            End If
            loc = edge.linearForm.collide(corner.prevL.linearForm, corner.nextL.linearForm)

        Catch ex As Exception

            'Ignore collision
            Return

        End Try


        If loc IsNot Nothing Then

            ' the collision must happen above the corner and the start of the edge
            If loc.z < corner.z OrElse loc.z < edge.cstart.z Then Return

            Dim hit As New EdgeCollision(New Point3D(loc), corner.prevL, corner.nextL, edge)
            ' Checked here and again in nextEvent, because an event can become seen after it is
            ' queued.
            If Not skel.seen.Contains(hit) Then
                faceEvents.Add(hit)
            End If
        End If
    End Sub


    ''' <summary>
    ''' temporarily stores all corner removals which are done after this call
    ''' until resumeRemoves is called.
    ''' </summary>
    Public Sub holdRemoves()
        removes.Clear()
        lHoldRemoves = True
    End Sub

    ''' <summary>
    ''' restores normal functionality after a call to holdRemoves and executes
    ''' all actions buffered in holdRemoves.
    ''' </summary>
    Public Sub resumeRemoves()
        ' The flag is cleared first; otherwise removeCorner would buffer into the list being
        ' iterated.
        lHoldRemoves = False
        For Each r1 As Corner In removes
            ' A corner buffered twice, or already gone, is removed only once, because removal
            ' takes it out of liveCorners.
            If skel.liveCorners.Contains(r1) Then
                removeCorner(r1)
            End If
        Next
        removes.Clear()
    End Sub


    ''' <summary>
    ''' removes the given corner from the queue and the skeleton
    ''' </summary>
    ''' <param name="toAdd">the corner to remove from the problem</param>
    Private Sub removeCorner(toAdd As Corner)

        If lHoldRemoves Then

            removes.Add(toAdd)

        Else
            ' Remove the current corner from the chain of corners
            toAdd.prevC.nextC = toAdd.nextC
            toAdd.nextC.prevC = toAdd.prevC
            toAdd.nextC.prevL = toAdd.prevL
            skel.liveCorners.Remove(toAdd)
            ' all corners pointing to the removed corner get the new corner
            ' no more corners point to toAdd.nextL
            For Each c As Corner In skel.liveCorners
                If (c.nextL Is toAdd.nextL) Then
                    c.nextL = toAdd.prevL
                End If
                If (c.prevL Is toAdd.nextL) Then
                    c.prevL = toAdd.prevL
                End If
            Next
            ' only perform merging if we didn't just have a spike
            If toAdd.prevL IsNot toAdd.nextL Then
                skel.liveEdges.Remove(toAdd.nextL)
                For Each c As Corner In toAdd.nextL.currentCorners
                    toAdd.prevL.currentCorners.Add(c)
                Next
                skel.output.merge(toAdd.prevC, toAdd)
                ' Face events found against the merged-away edge no longer hold.
                skel.refindAllFaceEventsLater()
            End If
            toAdd.prevL.currentCorners.Remove(toAdd)
        End If


    End Sub


    ''' <summary>
    ''' displays the contents of this queue in a user friendly format
    ''' </summary>
    Public Sub dump()
        Dim i As Integer = 0
        For Each e As EdgeCollision In faceEvents
            Console.WriteLine($"{i} : {e.ToString()}")

            i += 1
        Next
    End Sub

    Public Overrides Function ToString() As String
        Dim s As String = " -- CollisionQ -- "
        s &= Environment.NewLine & "- Face Events - " & Environment.NewLine & faceEvents.ToString
        s &= Environment.NewLine & "- Misc Events -" & Environment.NewLine & miscEvents.ToString
        s &= Environment.NewLine & "-- End CollisionQ --"
        Return s
    End Function

    ''' <summary>
    ''' clears the face event queue
    ''' </summary>
    Public Sub clearFaceEvents()
        faceEvents.Clear()
    End Sub

    ''' <summary>
    ''' clears all non-face events
    ''' </summary>
    Public Sub clearOtherEvents()
        miscEvents.Clear()
    End Sub
End Class
End Namespace
