Imports VectorDraw.Professional.Constants

Namespace Elements

    ''' <summary>
    ''' The justifications the selectivity figure writes its labels with: left or right of the
    ''' insertion point, and above (bottom-justified) or below (top-justified) it.
    ''' </summary>
    Friend Module SelectivityFigureTextAlignments
        Friend Const TextAlignmentLeft As VdConstHorJust = VdConstHorJust.VdTextHorLeft
        Friend Const TextAlignmentRight As VdConstHorJust = VdConstHorJust.VdTextHorRight
        Friend Const TextAlignmentTop As VdConstVerJust = VdConstVerJust.VdTextVerTop
        Friend Const TextAlignmentBottom As VdConstVerJust = VdConstVerJust.VdTextVerBottom
        ''' <summary>Up and to the left (135°), where a mark's label is put.</summary>
        Friend Const AngleLeftUp As Double = 3 * System.Math.PI / 4
        ''' <summary>Down and to the left (225°).</summary>
        Friend Const AngleLeftDown As Double = 5 * System.Math.PI / 4
    End Module

    ''' <summary>Directions in radians, measured anticlockwise from the +X axis.</summary>
    Friend NotInheritable Class Angles
        ''' <summary>Straight up (+Y).</summary>
        Public Const AngleUp As Double = System.Math.PI / 2
        ''' <summary>A quarter turn: text written upwards.</summary>
        Public Const Angle90 As Double = System.Math.PI / 2
    End Class

End Namespace
