Imports System.Runtime.CompilerServices
Imports VectorDraw.Geometry

Namespace vdUtil
    Public Module gPointExtensions

        ''' <summary>
        ''' Checks if none of the coordinates have value Double.Infinity or Double.NaN
        ''' IMPORTANT: IsNaN: NaN is used for double values that are not (yet) defined, 
        '''            for example, a calculation may  causes an undefined 
        '''            or unpresentable result: 0/0, Infinity/Infinity, ...
        ''' </summary>
        ''' <param name="point"></param>
        ''' <returns></returns>
        <Extension>
        Public Function IsValid(point As gPoint) As Boolean
            ' Z is checked too, so a point such as (1, 2, NaN) counts as invalid even if only x
            ' and y are used.
            Dim coords As Double() = {point.x, point.y, point.z}
            Return Not coords.Any(Function(d) Double.IsNaN(d) OrElse Double.IsInfinity(d))
        End Function

    End Module
End Namespace
