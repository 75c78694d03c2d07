' Wraps a list of PipeLink objects behind IList and adds queries over the ports each link holds.
' Lookups match a port by 3D position within 0.001 or pick the link nearest a point. GetPoints
' turns links into ConnectionPoint objects, filtered by whether a pipe is attached. In paired
' mode, two partnered links become one middle point that refers to both ends. Pair-based queries
' see only partners already recorded on the links, such as those CreatePairs asks each link to
' form.
Imports VelmeMex.Piping.Products
Imports System.Linq
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes.Text
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Piping.Tools

Namespace Elements
    Public Class PipeLinkCollection : Implements IList(Of PipeLink)

        ''' <summary>
        ''' Backing store for every collection member; enumerating Me walks this list in insertion
        ''' order.
        ''' </summary>
        Private _Links As New List(Of PipeLink)

        ''' <summary>
        ''' Matches by reference identity, not by position; returns the first match, or Nothing when
        ''' no link holds that pipe.
        ''' </summary>
        Public Function GetLinkByPipe(pipe As ConnectionPipe) As PipeLink
            For Each l As PipeLink In Me
                If l.Pipe Is pipe Then Return l
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Compares positions with a 0.001 tolerance, so the first link whose element port lies
        ''' that close to Port wins, even if several do.
        ''' </summary>
        Public Function GetLinkByElementPort(Port As ConnectionPort) As PipeLink
            For Each l As PipeLink In Me
                If l.PortOnElement.Point.Equals3D(Port.Point, 0.001) Then Return l
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Links without a FinalPort are skipped; Nothing comes back when no final port lies within
        ''' 0.001 of Port.
        ''' </summary>
        Public Function GetLinkByFinalPort(Port As ConnectionPort) As PipeLink
            For Each l As PipeLink In Me
                If l.FinalPort IsNot Nothing Then
                    If l.FinalPort.Point.Equals3D(Port.Point, 0.001) Then Return l
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Nearest link by the element port's 3D distance; returns Nothing on an empty collection.
        ''' </summary>
        Public Function GetClosestByElementPort(pt As Point, Optional ptOffsetZ As Double = 0) As PipeLink
            Dim closest As PipeLink = Nothing
            ' Builds a new point raised by ptOffsetZ and assigns it only to the local parameter,
            ' so the caller's point keeps its height.
            pt = New Point(pt.X, pt.Y, pt.Z + ptOffsetZ, -1, -1)
            Dim dist As Double
            For Each l As PipeLink In Me
                Dim d As Double = pt.Distance3D(l.PortOnElement.Point)
                ' dist starts at 0, so the Nothing test lets the first link seed it; strict <
                ' keeps the earlier link on ties, e.g. distances 5, 2, 2 return the second link.
                If closest Is Nothing OrElse d < dist Then
                    closest = l
                    dist = d
                End If
            Next
            Return closest
        End Function

        ''' <summary>
        ''' Measures to the accessories' final port rather than the link's own FinalPort.
        ''' </summary>
        Public Function GetClosestByFinalPort(pt As Point, Optional ptOffsetZ As Double = 0) As PipeLink
            Dim closest As PipeLink = Nothing
            pt = New Point(pt.X, pt.Y, pt.Z + ptOffsetZ, -1, -1)
            Dim dist As Double
            For Each l As PipeLink In Me
                ' Links with no accessories, or accessories without a final port, never compete;
                ' if all are skipped the result is Nothing.
                If l.Accessories Is Nothing OrElse l.Accessories.FinalPort Is Nothing Then Continue For
                Dim d As Double = pt.Distance3D(l.Accessories.FinalPort.Point)
                If closest Is Nothing OrElse d < dist Then
                    closest = l
                    dist = d
                End If
            Next
            Return closest
        End Function

        Public Function GetPipeOnFinalPort(Port As ConnectionPort) As ConnectionPipe
            Dim link As PipeLink = GetLinkByFinalPort(Port)
            If link IsNot Nothing Then
                Return link.Pipe
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' The first link whose element port flows in that direction is returned; list order
        ''' decides among several.
        ''' </summary>
        Public Function GetLink(flow As ModelConnection.Directions, Optional connectionType As ConnectionPort.ConnectionTypes = Nothing) As PipeLink
            For Each l In Me
                If l.PortOnElement.FlowDirection <> flow Then Continue For
                ' A connectionType of 0, which is the default Nothing, means any connection type
                ' is accepted.
                If connectionType <> 0 AndAlso connectionType <> l.PortOnElement.ConnectionType Then Continue For
                Return l
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Defaults give unconnected, paired points. Unpaired mode makes one point per link that
        ''' has a FinalPort, marked connected when a pipe is attached.
        ''' </summary>
        Public Function GetPoints(Optional status As ConnectionPoint.Status = ConnectionPoint.Status.Unconnected, Optional pairing As ConnectionPoint.Pairing = ConnectionPoint.Pairing.Paired, Optional elevationOffset As Double = 0) As IEnumerable(Of ConnectionPoint)
            If pairing = ConnectionPoint.Pairing.Paired Then
                Return GetPairedPoints(status, elevationOffset)
            End If
            Dim links = GetPipeLinksConnectetOrUnconnectedOrAll(status)
            Return links.Where(Function(l) l.FinalPort IsNot Nothing).Select(Function(l) New ConnectionPoint(l.FinalPort, l.Element, elevationOffset) With {.IsConnected = l.Pipe IsNot Nothing}).ToList
        End Function

        Private Function GetPairedPoints(status As ConnectionPoint.Status, elevationOffset As Double) As IEnumerable(Of ConnectionPoint)
            ' Halves are materialised here, but the Select below stays lazy and builds new points
            ' each time the result is enumerated.
            Dim plPairs As IEnumerable(Of PipeLink) = GetOnlyTheHalvesOfPipeLinkPairs(status).ToList
            Return plPairs.Select(Function(p) GetPairedPoint(p, elevationOffset))
        End Function
        ''' <summary>
        ''' Both end points are created and cross-linked through RefPoint, then merged into one
        ''' point at their middle that carries this link's element and connection type.
        ''' </summary>
        Private Function GetPairedPoint(pl As PipeLink, elevationOffset As Double) As ConnectionPoint
            Dim p1 As New ConnectionPoint(pl.FinalPort, pl.Element, elevationOffset), _
                p2 As New ConnectionPoint(pl.Pair.FinalPort, pl.Pair.Element, elevationOffset)
            p1.RefPoint = p2
            p2.RefPoint = p1
            ' For heating water supply, Swap is called on p1 and p2 before they are handed to the
            ' middle point's constructor.
            If pl.FinalPort.PipeFluid = PipeRunningFluid.HeatingWaterSupply Then TSystem.Util.Swap(p1, p2)
            Dim p As New ConnectionPoint(p1.Middle(p2), pl.Element, p1, p2, pl.FinalPort.ConnectionType) With {.IsConnected = pl.Pipe IsNot Nothing}
            Return p
        End Function

        ''' <summary>
        ''' Order matters: for pairs A-B and C-D listed A, B, C, D, the result is A and C. A link
        ''' whose partner was filtered out by status is still kept alone.
        ''' </summary>
        Private Function GetOnlyTheHalvesOfPipeLinkPairs(status As ConnectionPoint.Status) As IEnumerable(Of PipeLink)
            Dim links = GetPipeLinksWithPairs(status).ToList
            Dim halves As New List(Of PipeLink)
            ' Keeps a link only when its partner has not been kept already, so each pair shows up
            ' once whatever fluids the pairs carry.
            For Each pl In links
                If Not halves.Contains(pl.Pair) Then halves.Add(pl)
            Next
            Return halves
        End Function

        Private Function GetPipeLinksWithPairs(status As ConnectionPoint.Status) As IEnumerable(Of PipeLink)
            Dim links = GetPipeLinksConnectetOrUnconnectedOrAll(status)
            Return links.Where(Function(l) l.Pair IsNot Nothing)
        End Function
        ''' <summary>
        ''' Unconnected keeps links without a pipe, Connected keeps those with one, and any other
        ''' status returns a copy of all links. Each branch yields a new list, so callers never hold
        ''' _Links itself.
        ''' </summary>
        Private Function GetPipeLinksConnectetOrUnconnectedOrAll(status As ConnectionPoint.Status) As IEnumerable(Of PipeLink)
            Dim links As List(Of PipeLink) = New List(Of PipeLink)(_Links)
            If status = ConnectionPoint.Status.Unconnected Then
                links = _Links.Where(Function(l) l.Pipe Is Nothing).ToList
            End If
            If status = ConnectionPoint.Status.Connected Then
                links = _Links.Where(Function(l) l.Pipe IsNot Nothing).ToList
            End If
            Return links
        End Function

        ''' <summary>
        ''' Reports the outward-facing port of each link: the element port when there are no
        ''' accessories, else the accessories' final port, dropped when that is Nothing. The result
        ''' builds up in the function-name variable.
        ''' </summary>
        Public Function GetPorts() As ExtendedList(Of ConnectionPort)
            GetPorts = New ExtendedList(Of ConnectionPort)
            For Each l As PipeLink In _Links
                If l.Accessories Is Nothing Then
                    GetPorts.Add(l.PortOnElement)
                Else
                    Dim p As ConnectionPort = l.Accessories.FinalPort
                    If p IsNot Nothing Then GetPorts.Add(p)
                End If
            Next
        End Function

        Public Sub CreatePairs()
            ' Iterates a snapshot, so TryPair can change the collection without breaking the loop.
            ToList.ForEach(Sub(pl) pl.TryPair(Me))
        End Sub

        Public Function GetUnpaired() As IEnumerable(Of PipeLink)
            Return Me.Where(Function(pl) Not pl.IsPaired)
        End Function

        ''' <summary>
        ''' Takes the first remaining link, records it with its partner, then removes both. Each
        ''' pair thus appears once; for A-B and C, the result is one tuple (A, B).
        ''' </summary>
        Public Function GetPairs() As IEnumerable(Of Tuple(Of PipeLink, PipeLink))
            Dim links As New List(Of PipeLink)(Me)
            Dim result As New List(Of Tuple(Of PipeLink, PipeLink))
            Do While links.Any
                Dim pl As PipeLink = links.First
                If pl.IsPaired Then result.Add(Tuple.Create(pl, pl.Pair))
                links.Remove(pl)
                links.Remove(pl.Pair)
            Loop
            Return result
        End Function

        ''' <summary>
        ''' All geometry is refreshed first, and only then are pipe references updated in a second
        ''' pass, so every link's geometry is current before any reference changes.
        ''' </summary>
        Public Sub UpdateGeometry(Optional assemblyView As Boolean = False, Optional UpdatePipeReferences As Boolean = False)
            ToList.ForEach(Sub(l) l.UpdateGeometry(assemblyView))
            If UpdatePipeReferences Then ToList.ForEach(Sub(l) l.UpdatePipeReference())
        End Sub

        Public Sub Add(item As PipeLink) Implements ICollection(Of PipeLink).Add
            _Links.Add(item)
        End Sub
        ''' <summary>
        ''' Goes through Add item by item, so any logic added to Add also applies here.
        ''' </summary>
        Public Sub AddRange(connections As IEnumerable(Of PipeLink))
            For Each item As PipeLink In connections
                Me.Add(item)
            Next
        End Sub

        Public Sub Clear() Implements ICollection(Of PipeLink).Clear
            _Links.Clear()
        End Sub

        Public Function Contains(item As PipeLink) As Boolean Implements ICollection(Of PipeLink).Contains
            Return _Links.Contains(item)
        End Function

        Public Sub CopyTo(array() As PipeLink, arrayIndex As Integer) Implements ICollection(Of PipeLink).CopyTo
            _Links.CopyTo(array, arrayIndex)
        End Sub

        Public ReadOnly Property Count As Integer Implements ICollection(Of PipeLink).Count
            Get
                Return _Links.Count
            End Get
        End Property

        ''' <summary>
        ''' Always writable; the list accepts inserts, sets and removals.
        ''' </summary>
        Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of PipeLink).IsReadOnly
            Get
                Return False
            End Get
        End Property

        Public Function Remove(item As PipeLink) As Boolean Implements ICollection(Of PipeLink).Remove
            Return _Links.Remove(item)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of PipeLink) Implements IEnumerable(Of PipeLink).GetEnumerator
            Return _Links.GetEnumerator
        End Function

        Public Function IndexOf(item As PipeLink) As Integer Implements IList(Of PipeLink).IndexOf
            Return _Links.IndexOf(item)
        End Function

        Public Sub Insert(index As Integer, item As PipeLink) Implements IList(Of PipeLink).Insert
            _Links.Insert(index, item)
        End Sub

        Public Default Property Item(index As Integer) As PipeLink Implements IList(Of PipeLink).Item
            Get
                Return _Links(index)
            End Get
            Set(value As PipeLink)
                _Links(index) = value
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing on an empty collection instead of throwing as the indexer would;
        ''' LastItem below does the same.
        ''' </summary>
        Public ReadOnly Property FirstItem As PipeLink
            Get
                If Count = 0 Then
                    Return Nothing
                Else
                    Return Me(0)
                End If
            End Get
        End Property
        Public ReadOnly Property LastItem As PipeLink
            Get
                If Count = 0 Then
                    Return Nothing
                Else
                    Return Me(Count - 1)
                End If
            End Get
        End Property

        Public Sub RemoveAt(index As Integer) Implements IList(Of PipeLink).RemoveAt
            _Links.RemoveAt(index)
        End Sub

        ''' <summary>
        ''' The non-generic enumerator also walks _Links, so both enumeration paths see the same
        ''' order.
        ''' </summary>
        Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _Links.GetEnumerator
        End Function
    End Class

End Namespace
