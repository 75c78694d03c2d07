' Helpers for drawing tools: one tells whether an action other than the ActionManager is active,
' and the other builds red boxed-X figures to mark collisions between a test box and elements.
Imports VelmeMex.Geometry
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Geometry.Extensions
Imports VelmeMex.Drawings

Namespace Tools
Public Class Util
    Public Shared Function IsInViewAction(document As vdDocument) As Boolean

        ' A test flag that forces a True result once and then clears itself.
        If VelmeMex.Architectural.Tests.Util.MustSimulateViewAction Then
            VelmeMex.Architectural.Tests.Util.MustSimulateViewAction = False
            Return True
        End If

        If document Is Nothing Then Return False
        If document.ActiveLayOut Is Nothing Then Return False
        ' Any other active action counts as a view action.
        If TypeOf document.ActiveLayOut.ActiveAction Is ActionManager Then Return False

        Return True

    End Function

    Public Shared Function GetCollisionFigures(collisionTestBox As Box, possibleElements As IEnumerable(Of VelmeMex.Architectural.Elements.Element), document As vdDocument) As List(Of vdFigure)

        ' Overlap uses a tolerance of 0.001.
        Dim collisionElements = possibleElements.Where(Function(e) e.BoundingBox.Overlaps(collisionTestBox, 0.001F))
        ' With no overlaps, nothing is drawn, not even the test box.
        If Not collisionElements.Any Then
            Return New List(Of vdFigure)
        End If
        ' The test box comes first, followed by the bounding box of each element that overlaps it.
        Dim collisionBoxes = {collisionTestBox}.Concat(collisionElements.Select(Function(e) e.BoundingBox)).ToList
        ' Every box becomes red figures with line weight LW_0, joined into one flat list.
        Dim collisionFigures = collisionBoxes.SelectMany(Function(box) CommonSketches.GetBoxWithX(document, box, System.Drawing.Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0)).ToList

        Return collisionFigures
    End Function

End Class
End Namespace
