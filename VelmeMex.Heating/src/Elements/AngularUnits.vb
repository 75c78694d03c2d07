Namespace Elements

    ''' <summary>
    ''' Angles in radians the heating elements place their legends and connections with.
    ''' </summary>
    Friend Module AngularUnits
        ''' <summary>A right angle, π/2.</summary>
        Public Const HalfPI As Double = System.Math.PI / 2
    End Module

End Namespace
