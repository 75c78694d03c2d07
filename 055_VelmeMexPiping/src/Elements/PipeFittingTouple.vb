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

    End Class

End Namespace
