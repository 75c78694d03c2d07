Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects

Namespace Drawings
''' <summary>
''' Standard views of a 3D model: from above, from below, or from a compass direction, looking at
''' a centre point.
''' </summary>
Public Class View

    ''' <summary>
    ''' Compass bearings (0 north, 90 east, clockwise) of the views named by their direction.
    ''' </summary>
    Private Shared ReadOnly Bearings As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"north", 0}, {"northeast", 45}, {"east", 90}, {"southeast", 135},
        {"south", 180}, {"southwest", 225}, {"west", 270}, {"northwest", 315}}

    ''' <summary>
    ''' Sets the document's view for a view command ("view3dtop", "view3dbottom", "view3dnorth",
    ''' "view3dsoutheast"...): the eye stands above, below, or on that compass side of the centre,
    ''' at twice the size of the drawing from it, and looks at the centre. The compass is turned by
    ''' the north angle of the drawing (the direction of north, in degrees anticlockwise from the X
    ''' axis: 90 when north is up). Other commands leave the view as it is; True when it was set.
    ''' </summary>
    Public Shared Function SetView(document As vdDocument, command As String, center As gPoint, northAngleDegrees As Double) As Boolean
        If document Is Nothing OrElse String.IsNullOrEmpty(command) OrElse center Is Nothing Then Return False
        Dim name = command.ToLowerInvariant()
        If name.StartsWith("view3d") Then name = name.Substring("view3d".Length)

        Dim box = document.Model.Entities.GetBoundingBox()
        Dim distance As Double = 10
        If Not box.IsEmpty Then distance = System.Math.Max(1, 2 * System.Math.Sqrt(box.Width ^ 2 + box.Height ^ 2))

        Dim eye As gPoint
        Select Case name
            Case "top"
                eye = New gPoint(center.x, center.y, center.z + distance)
            Case "bottom"
                eye = New gPoint(center.x, center.y, center.z - distance)
            Case Else
                Dim bearing As Double
                If Not Bearings.TryGetValue(name, bearing) Then Return False
                Dim angle = (northAngleDegrees - bearing) * System.Math.PI / 180
                eye = New gPoint(center.x + distance * System.Math.Cos(angle), center.y + distance * System.Math.Sin(angle), center.z)
        End Select
        document.CommandAction.LookAt(eye, center)
        Return True
    End Function
End Class
End Namespace
