Imports VelmeMex.Electrical.Elements
Imports VelmeMex.TSystem.ComponentModel

Namespace UI
    ''' <summary>
    ''' A row of the circuits grid for one busbar of the active board (main busbar, sub-busbar or
    ''' coupler), with the circuits fed from it as child rows (the "Circuits" band). A group
    ''' without a busbar only gives the grid its bands and columns.
    ''' </summary>
    Public Class CircuitGroupRow
        Private ReadOnly _BusBar As BusBar
        Private ReadOnly _Circuits As New ExtendedList(Of CircuitRow)

        Public Sub New(busBar As BusBar)
            _BusBar = busBar
            If busBar IsNot Nothing Then
                For Each c As Circuit In busBar.GetCircuits
                    _Circuits.Add(New CircuitRow(c))
                Next
            End If
        End Sub

        ''' <summary>The busbar the row stands for; Nothing for the empty group.</summary>
        Public ReadOnly Property BusBar As BusBar
            Get
                Return _BusBar
            End Get
        End Property

        ''' <summary>The circuits of the busbar, in their order on it (SortNo).</summary>
        Public ReadOnly Property Circuits As ExtendedList(Of CircuitRow)
            Get
                Return _Circuits
            End Get
        End Property

        ''' <summary>
        ''' A list with one group without busbar holding the given circuit, so the grid can lay
        ''' out both bands before a board is shown.
        ''' </summary>
        Public Shared Function EmptyGroup(circuit As Circuit) As ExtendedList(Of CircuitGroupRow)
            Dim g As New CircuitGroupRow(Nothing)
            If circuit IsNot Nothing Then g._Circuits.Add(New CircuitRow(circuit))
            Return New ExtendedList(Of CircuitGroupRow) From {g}
        End Function

        Public Overrides Function ToString() As String
            Return If(_BusBar Is Nothing, "", _BusBar.Name)
        End Function
    End Class

    ''' <summary>A child row of the circuits grid: one circuit of a busbar.</summary>
    Public Class CircuitRow
        Private ReadOnly _Circuit As Circuit

        Public Sub New(circuit As Circuit)
            _Circuit = circuit
        End Sub

        Public ReadOnly Property Circuit As Circuit
            Get
                Return _Circuit
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return If(_Circuit Is Nothing, "", _Circuit.ToString)
        End Function
    End Class
End Namespace
