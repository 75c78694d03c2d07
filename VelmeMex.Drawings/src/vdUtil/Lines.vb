' Maps a line weight to the nearest value in a fixed list of lineweight codes.
Imports VectorDraw.Professional.Constants

Namespace vdUtil

Public Class Lines

    Public Shared Function GetVDLineWeight(ByVal LineWeight As Double) As VdConstLineWeight
        Dim value As Integer = LineWeight * 100
        Dim lineWeights() As Integer = {0, 5, 9, 13, 15, 18, 20, 25, 30, 35, 40, 50, 53, 60, 70, 80, 90, 100, 106, 120, 140, 158, 200, 211}
        Dim min As Integer = value
        Dim ind As Integer = 0
        For Each lw As Integer In lineWeights
            ' For example, 0.26 becomes 26, and 25 is closest, so 25 is returned. On a tie, such
            ' as 14, the earlier value 13 wins because the test is strict.
            If min > System.Math.Abs(value - lw) Then
                min = System.Math.Abs(value - lw)
                ind = lw
            End If
        Next
        Return ind
    End Function

End Class
End Namespace
