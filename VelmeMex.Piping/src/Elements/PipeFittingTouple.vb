Namespace Elements

    ''' <summary>
    ''' The two fittings at the ends of a pipe: the one at its inlet (start) and the one at its
    ''' outlet (end).
    ''' </summary>
    Public Class PipeFittingTouple

        Public Sub New(inlet As PipeFitting, outlet As PipeFitting)
            Me.Inlet = inlet
            Me.Outlet = outlet
        End Sub

        Public Property Inlet As PipeFitting

        Public Property Outlet As PipeFitting

        ''' <summary>
        ''' The fittings that are set, inlet first, as building elements (for adding them to the
        ''' building in one step).
        ''' </summary>
        Public Function ToElements() As List(Of Architectural.Elements.Element)
            Dim retVal As New List(Of Architectural.Elements.Element)
            If Inlet IsNot Nothing Then retVal.Add(Inlet)
            If Outlet IsNot Nothing Then retVal.Add(Outlet)
            Return retVal
        End Function

    End Class

End Namespace
