''' <summary>
''' Contains public direction constants
''' </summary>
Public Class Constants
    ''' <summary>
    ''' Directions as angles in radians, counterclockwise from the positive X axis.
    ''' </summary>
    Public Const MOVE_RIGHT As Integer = 0
    Public Const MOVE_UP As Double = System.Math.PI / 2
    Public Const MOVE_LEFT As Double = System.Math.PI
    Public Const MOVE_DOWN As Double = 3 / 2 * System.Math.PI
End Class
