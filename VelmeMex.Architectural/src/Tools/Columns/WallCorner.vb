' Holds the two walls that meet at a corner, together with the line along which they meet.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry

Namespace Tools.Columns

    Friend Class WallCorner

        Public Walls As List(Of Wall)

        Public MeetLine As Line

        Friend Sub New(walls As IEnumerable(Of Wall), meetLine As Line)
            ' Exactly two walls are required; any other count throws.
            If walls.Count <> 2 Then Throw New Exception("Invalid wall coun")
            Me.Walls = walls.ToList
            Me.MeetLine = meetLine
        End Sub

    End Class
End Namespace
